' Handles mouse-driven editing in a plan view of a 3D project: optimizing a detected waler or
' strut, splitting a wall segment at the cursor, collecting clicks into a temporary polyline, and
' turning a finished polyline into a 3D perimeter, a wall segment, a subway search zone, a tunnel,
' a design section, a plan shift or a basement wall. The click handlers share the form-level
' ClickIs counter and tempLINE. The first click seeds a two-point line, later clicks append
' points, and a click that PointIsCloseToStart accepts closes the line and calls the matching
' completion handler. Completion handlers usually back up the project, change collections on P3 or
' the global Project3D, reset the active command, mark the frame or FEM model as stale, and
' redraw.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Nodeclass
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_AnchorSectionClass
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_CommonGUIfunctions
Imports DEEPEX2014.MOD_StagingClass
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.MOD_UNDO
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.MOD_WallPerimeters
Imports DEEPEX2014.MOD_Perimeters3D
Imports DEEPEX2014.MOD_Struts3D
Imports DEEPEX2014.MOD_SteelConnectionInstance
Imports DEEPEX2014.MOD_3D_Wizard
Imports DEEPEX2014.MOD_ProjectAreas
Imports DEEPEX2014.MOD_SubwayAlignmentOptimization
Imports DEEPEX2014.MOD_Tunnels
Imports DEEPEX2014.MOD_UtilityLines
Imports DEEPEX2014.MOD_ExtrudedStructure
Namespace DEEPEX2014
Partial Public Class FRM_DrawPlanNew
	Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Cursor point passed to UpdateDetectedItems in Handle_Optimize_Member for hit detection.
    ''' </summary>
    Dim MouseCurSelected As System.Drawing.Point
    ''' <summary>
    ''' Selection-item code passed to BackUpProject when a new tunnel is stored.
    ''' </summary>
    Public Const SEL_ITEM_PERIMETED3D As Integer = 31


#Region "             Optimization Of Members"
    ''' <summary>
    ''' Runs hit detection for the selected stage, then offers to optimize the first detected waler
    ''' and, separately, the first detected strut. Both prompts can appear on one click if both
    ''' kinds are hit. Each confirmed optimization replaces section properties and marks the 3D
    ''' frame as not calculated.
    ''' </summary>
    Private Sub Handle_Optimize_Member(myXcur As Double, myYcur As Double, ByRef P3 As Project3D_Deep)
        ' Any runtime error, such as an index out of range, skips the remaining steps and jumps to
        ' label 100, so the draw nodes are still reset.
        On Error GoTo 100
        Dim mg As Boolean
        Dim myX As Integer = MouseCur.X
        Dim myY As Integer = MouseCur.Y
        Dim detSet As New DetectionCollection
        Dim stage As Integer = TBC_Stages.SelectedIndex
        Dim err As String = ""
        Dim success As Boolean
        P3.UpdateDetectedItems(stage, myG, MouseCurSelected, detSet, mg, err, False)

        Dim msg As String = ""
        If detSet.valDETwales3D IsNot Nothing Then
            ' Only the first detected waler is handled, even when several are under the cursor.
            Dim wsIndex As Integer = detSet.valDETwales3D(0)
            msg = msg & "Waler section properties will be replaced by optimization."
            msg = msg + "Would you like to optimize waler " & P3.WaleSegments(wsIndex).Name & "?"
            If vbYes = MsgBox(msg, vbYesNo, MyProgName & ":  Warning") Then
                ' The design section comes from the first wall perimeter's DS_Index. It falls back
                ' to 0 only when the WallPerimeters list itself is Nothing.
                Dim DS_index As Integer = 0
                If P3.WallPerimeters IsNot Nothing Then
                    DS_index = P3.WallPerimeters(0).DS_Index
                End If
                ' Passes DEEP_RED from design section 0 together with the chosen design section.
                success = P3.WaleSegments(wsIndex).OptimizeWaler(P3.WaleSegments, P3.WaleSections, wsIndex,
                                               P3.DesignSections(0).DEEP_RED, P3.DesignSections(DS_index), P3)
                If success = False Then
                    MsgBox("Optimization did not find a solution", vbOKOnly, MyProgName & ":  Warning")
                End If
                ' After an optimization attempt, whether or not it succeeded, the frame is flagged
                ' for recalculation, the active command is cleared and the wale sections are
                ' pushed back into the model.
                P3.Frame3DisCalculated = False
                DeepCommandManager.ResetAllCommand()
                P3.UpdateWaleSectionsInModel()
            End If
        End If
        If (detSet.valDETstr3D IsNot Nothing) Then
            Dim struIndex As Integer = detSet.valDETstr3D(0)
            ' The message is reassigned here rather than appended, so the waler text never carries
            ' into the strut prompt.
            msg = "Strut section properties will be replaced by optimization."
            msg = msg + "Would you like to optimize strut " & P3.Struts3D(struIndex).Name & "?"
            If vbYes = MsgBox(msg, vbYesNo, MyProgName & ":  Warning") Then
                Dim DS_index As Integer = 0
                If P3.WallPerimeters IsNot Nothing Then
                    DS_index = P3.WallPerimeters(0).DS_Index
                End If
                success = Project3D.Struts3D(struIndex).OptimizeStruts3D(P3.Struts3D, P3.Struts, struIndex, P3.DesignSections(DS_index), P3)
                If success = False Then
                    MsgBox("Optimization did not find a solution", vbOKOnly, MyProgName & ":  Warning")
                End If
                P3.Frame3DisCalculated = False
                DeepCommandManager.ResetAllCommand()
                Project3D.UpdateStrutSectionsInModel()
            End If
        End If
100:
        ' Reached on both the normal path and the error path.
        Project3D.ResetStrutAnchorWalerDrawNodes()
    End Sub
#End Region
#Region "              Handle Split 3D"
    ''' <summary>
    ''' Splits a wall segment at the world cursor point. It finds wale segments at the current level
    ''' and wall perimeters under the cursor. When no perimeter is hit but a wale is, the wale's
    ''' WP_Index picks the perimeter.
    ''' </summary>
    Private Sub Handle_SPLIT_3D(myXcur As Double, myYcur As Double, ByRef P3 As Project3D_Deep)
        On Error GoTo 100
        Dim mg As Boolean
        Dim stage As Integer = TBC_Stages.SelectedIndex
        Dim I2 As Integer
        ' ClickIs is cleared on entry and again at label 100, so splitting never leaves a
        ' half-drawn temporary line.
        ClickIs = 0
        Dim myX As Integer = MouseCur.X
        Dim myY As Integer = MouseCur.Y
        Dim detsegs As List(Of Integer) = P3.DetectWaleSegments3D(P3.WaleSegments, myX, myY, mg, True, stage, P3.D3_CurrentLevel)
        Dim PerimetersDetected = P3.DetectWallPerimeters3D(P3.WallPerimeters, MouseCur.X, MouseCur.Y, mg, True)
        ' Fallback: a detected wale segment stands in for the missing perimeter hit through its
        ' WP_Index.
        If PerimetersDetected.Count = 0 Then
            If detsegs.Count > 0 Then
                PerimetersDetected = New List(Of Integer)
                PerimetersDetected.Add(0)
                PerimetersDetected(0) = P3.WaleSegments(detsegs(0)).WP_Index
            End If
        End If
        If PerimetersDetected.Count > 0 Then
            MyBackUp.BackUpProject(P3, SEL_ITEM_TOPOGRAPH, Nothing)
            Dim I1 As Integer = PerimetersDetected(0)
            Dim PER_Index As Integer = P3.WallPerimeters(I1).PER_Index
            ' A negative detected-segment index falls back to the wale's WS_Index. That fallback
            ' needs a detected wale; without one, indexing detsegs fails and control goes to label
            ' 100.
            I2 = P3.WallPerimeters(I1).ReturnDetectedSegmentIndex
            If I2 < 0 Then
                I2 = P3.WaleSegments(detsegs(0)).WS_Index
            End If
            ' A second backup is taken, this time of the global Project3D, just before the split
            ' changes nodes and segments.
            MyBackUp.BackUpProject(Project3D, SEL_ITEM_TOPOGRAPH, Nothing)
            P3.WallPerimeters(I1).SplitSegment(I2, myXcur, myYcur, P3.NODES, P3.NODES_VAR, I1, P3.WallPerimeters, P3)
            P3.Frame3DisCalculated = False
            DeepCommandManager.ResetAllCommand()
            Dim msg As String = "Would you like to edit the coordinates of the new point?"
            If (vbYes = MsgBox(msg, vbYesNo, MyProgName & ":  Edit point")) Then
                ' The node created by the split is taken to be the last entry in NODES. This is
                ' the node offered for coordinate editing.
                Dim lastnode As Integer = P3.NODES.Count - 1
                Dim g As New FRM_Node3D(P3.NODES(lastnode).X, P3.NODES(lastnode).Y, P3.NODES(lastnode).Z)
                ' Only when the node dialog is confirmed are the bracing lines rebuilt and the
                ' walers attached to that node checked, through a temporary WaleSegment instance.
                If g.GetValues Then
                    Project3D_Utilities.BracingLinesForWallPerimeters.ResetBracingLines(P3.WallPerimeters, P3)
                    Call (New WaleSegment(False, Nothing)).RemoveInadequateItemsWalersConnectedToNode(lastnode, P3.WaleSegments, False, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, Project3D)

                End If
            End If
            ' Draw nodes, steel connections, the generation tree and the FEM model are refreshed,
            ' in that order, before repainting.
            P3.ResetStrutAnchorWalerDrawNodes()
            SteelConnectionGenerator.RegenAll(False, P3)
            UpdateGenTreeNow3D = True
            Project3D.update3DFEM(0)
            Me.ParentForm.Invalidate()
            Me.Refresh()
        End If
100:
        ClickIs = 0
    End Sub
#End Region
#Region "                 Handle Perimeter wall segment 3"

    ''' <summary>
    ''' Collects plan clicks into tempLINE. A click near an existing node snaps to that node's X and
    ''' Y.
    ''' </summary>
    Private Sub Handle_ClickDrawTemporaryLine(ByVal MyXcur As Double, ByVal MyYcur As Double, ByRef P3 As Project3D_Deep)
        Dim mg As Boolean
        Dim detnodes As List(Of Integer) = DetectNodes3D(P3.NODES, MouseCur.X, MouseCur.Y, mg)
        If detnodes.Count > 0 Then
            MyXcur = P3.NODES(detnodes(0)).X
            MyYcur = P3.NODES(detnodes(0)).Y
        End If
        Select Case ClickIs
            ' First click: the line is reset to two points, both placed at the click.
            Case 0
                tempLineIsVisible = True
                tempLINE.ResetPoints(1, False)
                tempLINE.PT(0).X = MyXcur
                tempLINE.PT(0).Y = MyYcur
                tempLINE.PT(1).X = MyXcur
                tempLINE.PT(1).Y = MyYcur
                ClickIs += 1
                Exit Sub
            Case Else
                tempLineIsVisible = True
                ' Closing the line ends drawing. The uniform-area-load command turns the polygon
                ' into a surcharge and then resets PT to a two-element array. Any other command
                ' builds a 3D perimeter and asks what to do next.
                If tempLINE.PointIsCloseToStart(MyXcur, MyYcur, 0.5) Then
                    tempLineIsVisible = False
                    ClickIs = 0   'reset click index
                    If DeepCommandManager.IsActive("PushAddUniformAreaLoad") Then
                        HandleAddUniformAreaSurcharge(tempLINE)
                        tempLINE.PT = New Dpoint(1) {}
                    Else
                        Handle_Perimeter3DdrawCompleted(tempLINE, P3, True)
                    End If
                    DeepCommandManager.ResetAllCommand()
                Else
                    ' A click that is not near the start adds a vertex, and ClickIs counts the
                    ' clicks.
                    tempLINE.AddPoint(MyXcur, MyYcur)
                    ClickIs += 1
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Turns the closed polyline into a Perimeter3D. The user either appends it as a new perimeter
    ''' or replaces an existing one, after which the items attached to that perimeter are deleted.
    ''' Elevations are fitted to the topography before and after copying into the stored slot.
    ''' </summary>
    Private Sub Handle_Perimeter3DdrawCompleted(ByRef s As SurfaceLine, ByRef P3 As Project3D_Deep, Optional ByVal AskWhatIsNext As Boolean = True)
        MyBackUp.BackUpProject(P3, SEL_ITEM_TOPOGRAPH, Nothing)
        'we can change an older perimeter 3D or add a new one in this plan 
        Dim APerimeter As New Perimeter3D(True)
        APerimeter.Name = "Perimeter3D" & CStr(P3.Perimeters3D.Count + 1)
        tempLineIsVisible = False
        Dim MyMaxLength As Double
        ' Limit of 5 screen units converted to plan units. For example, ScaleX 10 gives 0.5. A
        ' zero scale leaves the limit at 0.
        If Not myG.ScaleX = 0 Then MyMaxLength = 5 / myG.ScaleX
        Project3D_Utilities.Perimeters.GeneratePerimeterAndNodesFromDpoints(APerimeter, P3.NODES, s.PT, 0, True, MyMaxLength)
        ' Starts as the last existing index. With 3 perimeters it is 2, and choosing "new" turns
        ' it into 3, the slot of the empty perimeter appended next.
        Dim NewPerimeterIndex As Integer = P3.Perimeters3D.Count - 1
        Dim PERIMETERindex As Integer
        Dim msg As String = "Would you like to add this as a new perimeter?" & vbCrLf & "Select no to change an existing perimeter."
        Dim newSegment As Integer = -1
        Dim newWalePerimeterIndex As Integer = -1
        If (vbYes = MsgBox(msg, vbYesNo, MyProgName & ":  What's next?")) Then
            NewPerimeterIndex = NewPerimeterIndex + 1
            P3.Perimeters3D.Add(New Perimeter3D(True))
            PERIMETERindex = NewPerimeterIndex
            newSegment = -2   'signal to insert new segment there
            newWalePerimeterIndex = -2  'insert a wall perimeter there as well
        Else
            ' The name array holds one entry per existing perimeter, because NewPerimeterIndex is
            ' still Count - 1 here.
            Dim pernames(NewPerimeterIndex) As String
            For i As Integer = 0 To NewPerimeterIndex
                pernames(i) = P3.Perimeters3D(i).Name
            Next
            Dim f As New FRM_SelectFromList(pernames, NewPerimeterIndex, "")
            Dim p As Integer = f.val
            PERIMETERindex = p
            ' Cancelling the list returns before anything is deleted or copied into a stored
            ' perimeter.
            If p < 0 Then Exit Sub
            ' Items hanging off the chosen perimeter are removed before it is overwritten. The new
            ' shape keeps the old name.
            Project3D_Utilities.Perimeters.DeleteItemsAttachedToPerimeter(p, P3.WallPerimeters, P3.WaleSegments, P3, False)
            APerimeter.Name = pernames(p)
            NewPerimeterIndex = p  'override whatever was selected before as the perimeter index
        End If
        msg = "Would you like to edit the points in this perimeter?"
        Project3D_Deep.AdjustPerimeterElevationsForTopo(APerimeter, P3)
        If (vbYes = MsgBox(msg, vbYesNo, MyProgName & ":  What's next?")) Then
            Dim F As New FRM_3DPerimeterWiz(APerimeter, True)
        End If
        ' The edited working perimeter is copied into the stored slot, whether that slot was newly
        ' appended or chosen from the list.
        APerimeter.Copy(P3.Perimeters3D(NewPerimeterIndex))
        Project3D_Deep.AdjustPerimeterElevationsForTopo(P3.Perimeters3D(NewPerimeterIndex), P3)

        If AskWhatIsNext Then
            msg = "Would you like to use this perimeter to add a wall or another item?"
            If (vbYes = MsgBox(msg, vbYesNo, MyProgName & ":  What's next?")) Then
                Dim frm As New FRM_3D_GenFromPerimeterOptions(APerimeter)
                ' SelectedIndex is -1 when no stage tab is selected, so the stage is clamped to 0.
                Dim selectedStage As Integer = Math.Max(TBC_Stages.SelectedIndex, 0)
                ' When the perimeter is replaced, newSegment and newWalePerimeterIndex stay -1.
                ' For a new perimeter they carry the -2 insert signals.
                WizardDeepEX3D.GenerateFrom3Dform(frm, PERIMETERindex, newSegment, newWalePerimeterIndex, P3, selectedStage)
                Me.ParentForm.Invalidate()
            End If
        End If
        UpdateTBCStages()
        UpdateDrawing(True)
        UpdateGenTreeNow3D = True
        Project3D.update3DFEM(0)
        Me.ParentForm.Invalidate()
        ClickIs = 0
    End Sub
#End Region

#Region "             Handle Subway Optimization Region 3D "

    ''' <summary>
    ''' Replaces the subway optimizer's search zone with a new ProjectArea built from every polyline
    ''' point, with both area and perimeter Type set to 1. The old zone is discarded without a
    ''' backup, and stations are switched on for display.
    ''' </summary>
    Private Sub Handle_SubwayOptRegiondrawCompleted(ByRef s As SurfaceLine, ByRef P3 As Project3D_Deep, Optional ByVal AskWhatIsNext As Boolean = True)

        P3.SubwayOptimizer.SearchZone = New ProjectArea()
        P3.SubwayOptimizer.SearchZone.Name = "Perimeter for limiting subway optimization search"
        tempLineIsVisible = False
        P3.SubwayOptimizer.SearchZone.Type = 1
        P3.SubwayOptimizer.SearchZone.Perimeter.Type = 1
        For Each pt As Dpoint In s.PT
            P3.SubwayOptimizer.SearchZone.Perimeter.PT.Add(New sNodeCl() With {.x = pt.X, .y = pt.Y})
        Next
        UpdateDrawing(True)
        SubwayPositionOptimization.ShowStations = True
        ClickIs = 0
    End Sub
#End Region
#Region "               Draw 3D Wall segment"

    ''' <summary>
    ''' Builds one wall segment per consecutive pair of polyline points, so 4 points give 3
    ''' segments. They go into a wall perimeter chosen from a list whose last, preselected entry
    ''' creates a new wall perimeter.
    ''' </summary>
    Private Sub Handle_WallSegment3DdrawCompleted(ByRef s As SurfaceLine, ByRef P3 As Project3D_Deep, Optional ByVal AskWhatIsNext As Boolean = True)
        MyBackUp.BackUpProject(Project3D, SEL_ITEM_TOPOGRAPH, Nothing)
        Dim APerimeter As New Perimeter3D(True)
        APerimeter.Name = "Perimeter3D" & CStr(P3.Perimeters3D.Count + 1)
        Project3D_Utilities.Perimeters.GeneratePerimeterAndNodesFromDpoints(APerimeter, P3.NODES, s.PT, 0, True, 0)
        Dim newSegindex As Integer
        Dim I9 As Integer
        newSegindex = 0
        Dim msg As String
        msg = "Would you like to edit the points in this wall segment?"
        If (vbYes = MsgBox(msg, vbYesNo, MyProgName & ":  What's next?")) Then
            Dim F As New FRM_3DPerimeterWiz(APerimeter, True)
        End If
        Dim WallPerimeterNames As New List(Of String)
        For i As Integer = 0 To P3.WallPerimeters.Count - 1
            WallPerimeterNames.Add("Wall perimeter " & CStr(i) & ": " & P3.WallPerimeters(i).Name)
        Next
        WallPerimeterNames.Add("New wall perimeter")
        Dim lastindex As Integer = WallPerimeterNames.Count - 1
        Dim selForm As New FRM_SelectFromList(WallPerimeterNames, lastindex, "Select wall perimeter to add segment to")
        ' A cancelled selection leaves newSegindex at 0, and the segments go to the first wall
        ' perimeter. With no wall perimeters, a cancelled selection adds no segment and only
        ' redraws.
        If selForm.val >= 0 Then
            newSegindex = selForm.val
            ' Choosing the last entry, whose index equals the old count, appends a new wall
            ' perimeter named after that index.
            If newSegindex > P3.WallPerimeters.Count - 1 Then  'add a new wall perimeter
                Dim newWP As New WallPerimeter(True, P3)
                newWP.Name = "Wall perimeter " & CStr(newSegindex)
                P3.WallPerimeters.Add(newWP)
            End If
        ElseIf P3.WallPerimeters.Count = 0 Then
            UpdateDrawing(True)
            Exit Sub
        End If
        Dim I10 As Integer

        ' Index of the last segment before any are added, or -1 when the perimeter is empty.
        I10 = P3.WallPerimeters(newSegindex).SEGS.Count - 1
        If APerimeter.PTS.Count - 1 > 0 Then
            For I8 As Integer = 1 To APerimeter.PTS.Count - 1
                P3.WallPerimeters(newSegindex).AddNewSegment()
                I9 = P3.WallPerimeters(newSegindex).SEGS.Count - 1
                With P3.WallPerimeters(newSegindex).SEGS(I9)
                    ' Numbering continues from the existing segments. With 5 segments, I10 is 4,
                    ' so the first new one is WS_6.
                    .Name = "WS_" & CStr(I10 + 1 + I8)
                    .StartPT = APerimeter.PTS(I8 - 1).clone
                    .EndPT = APerimeter.PTS(I8).clone
                    .DSindex = 0  'link to the first design section 
                    .WallIndex = 0
                    ' When the perimeter already has segments, new ones inherit the design section
                    ' and wall of its last old segment and are marked as using a custom design
                    ' section.
                    If I10 >= 0 Then
                        .DSindex = P3.WallPerimeters(newSegindex).SEGS(I10).DSindex
                        .WallIndex = P3.WallPerimeters(newSegindex).SEGS(I10).WallIndex
                        .UseCustomDS = True
                    End If

                End With
            Next
            ' The segment dialog edits the first new segment. On OK, its design section, wall and
            ' custom flag are copied to every new segment not flagged DoNotLinkToDesignSection.
            I9 = I10 + 1
            Dim F2 As New FRM_3dWallSegment(P3.WallPerimeters(newSegindex).SEGS(I9), newSegindex, I9, TBC_Stages.SelectedIndex)
            If F2.GetVals = True Then
                For I As Integer = I10 + 1 To P3.WallPerimeters(newSegindex).SEGS.Count - 1
                    With P3.WallPerimeters(newSegindex).SEGS(I)
                        If .DoNotLinkToDesignSection = False Then
                            .DSindex = P3.WallPerimeters(newSegindex).SEGS(I9).DSindex
                            .WallIndex = P3.WallPerimeters(newSegindex).SEGS(I9).WallIndex
                            .UseCustomDS = P3.WallPerimeters(newSegindex).SEGS(I9).UseCustomDS
                        End If
                    End With
                Next
            Else
                ' Cancelling the dialog keeps the new segments and only runs update3DFEM(1).
                Project3D.update3DFEM(1)
            End If
        End If
        UpdateDrawing(True)
    End Sub

#End Region
#Region "               Handle 3D Tunnel Draw Completed "

    ''' <summary>
    ''' Builds a tunnel network from the polyline at a user-entered elevation. The default is the
    ''' first surface point of design section 0, stage 0, lowered by 30 and rounded to a whole
    ''' number; for example, Y 102.4 gives 72.
    ''' </summary>
    Private Sub Handle_3DTunnelDrawCompleted(ByRef s As SurfaceLine, Optional ByVal AskWhatIsNext As Boolean = True)
        Dim APerimeter As New UtilityNetwork(True)
        APerimeter.NAME = "Tunnel " & CStr(Project3D.UtilityNetworks.Count + 1)
        Dim I As Integer = 0
        Dim locVal As Double
        locVal = Math.Round(Project3D.DesignSections(0).Staging(0).S(0).SurfaceL(0).Y - 30, 0)
        'make a form to see if you need to change location 
        Dim LOCF As New FRM_GenericInput("Tunnel elevation", "Enter tunnel elevation", CStr(locVal))
        LOCF.ShowDialog()
        locVal = CDbl(LOCF.getValue)

        ' Makes sure tunnel section 0 exists, because the new tunnel always uses index 0.
        If Project3D.TunnelSections.Count = 0 Then
            Dim AD As New TunnelSection(True)
            AD.SetDefault(Project3D.GeneralInfo)
            Project3D.TunnelSections.Add(AD)
        End If
        Dim tunelLoc = locVal
        APerimeter.AddFromSurfaceLine(s, tunelLoc, Project3D.TunnelSections(I), Project3D.GeneralInfo, Project3D.Linings)
        I = 0
        Dim F As New FRM_Tunnel3D(APerimeter, I)
        ' The tunnel is backed up, stored and meshed only when its dialog is confirmed. Otherwise
        ' it is discarded.
        If F.GetVals Then
            MyBackUp.BackUpProject(Project3D, SEL_ITEM_PERIMETED3D, Nothing)
            Project3D.UtilityNetworks.Add(APerimeter)
            Project3D.update3DFEM(0)
        End If
        ClickIs = 0
        ' The polyline is cleared to a single point whether or not the tunnel was kept.
        s.PT = New Dpoint(0) {}
        UpdateDrawing(True)
    End Sub
#End Region
#Region "         Handle Draw 2D Design Section Complete"
    ''' <summary>
    ''' Offers to turn tempLINE into a new design section through GenerateFrom3DPlanAndSection. A
    ''' refusal or a Nothing result just clears the drawing state and command.
    ''' </summary>
    Private Sub Handle_Draw_2D_DesignSectionComplete(ByRef P3 As Project3D_Deep)
        Dim msg As String
        msg = "Would you like to create a new design section from this line?"
        If vbYes <> MsgBox(msg, vbYesNo, MyProgName & ": Warning") Then
            ClickIs = 0
            tempLineIsVisible = False
            DeepCommandManager.ResetAllCommand()
            Exit Sub
        End If
        Dim newDS As DesignSection
        newDS = DesignSection.GenerateFrom3DPlanAndSection(tempLINE, P3.WallPerimeters, P3, True)
        If newDS Is Nothing Then
            ClickIs = 0
            tempLineIsVisible = False
            DeepCommandManager.ResetAllCommand()
            Exit Sub
        End If

        ' The array grows by one and the new section is copied into the new last slot. For
        ' example, an upper bound of 2 puts it at 3.
        Dim AfterUbound As Integer = P3.DesignSections.GetUpperBound(0)
        AfterUbound = AfterUbound + 1
        ReDim Preserve P3.DesignSections(AfterUbound)
        newDS.Copy_DesignSection(P3.DesignSections(AfterUbound), True, True, True, True, True, True, True, True, True, True, False, True, True, Project3D)
        ClickIs = 0
        tempLineIsVisible = False
        DeepCommandManager.ResetAllCommand()
        Refresh()
        ' Tells the UI which design section tab to select next, namely the one just added.
        UpdateSelectLastDesignSectionTab = AfterUbound
        Me.ParentForm.Invalidate()

    End Sub
#End Region
#Region "        Handle Move Buildings"
    ''' <summary>
    ''' Shifts the plan by the vector from the first to the second point of tempLINE; for example,
    ''' (10,5) to (13,1) gives DX 3 and DY -4. Extruded structures always move. Nodes move only if
    ''' chosen, and design sections are offered only when nodes move.
    ''' </summary>
    Private Sub Handle_MovePlan()
        tempLineIsVisible = False
        ClickIs = 0
        Dim moveNodeCoord As Boolean
        Dim msg As String
        msg = "Are you certain you wish to move all buildings and items?"
        If vbNo = MsgBox(msg, vbYesNo, MyProgName & ": Move Coordinates") Then
            Exit Sub
        End If
        Dim DX As Double
        Dim DY As Double
        Try
            DX = tempLINE.PT(1).X - tempLINE.PT(0).X
            DY = tempLINE.PT(1).Y - tempLINE.PT(0).Y
            msg = "Would you like to move project nodes also?"
            msg = msg & vbCrLf & "DX= " & CStr(Math.Round(DX, 3)) & ", DY= " & CStr(Math.Round(DY, 3))
            If MsgBox(msg, vbYesNo, MyProgName & ": Move Coordinates") = vbYes Then
                moveNodeCoord = True
            End If
            ExtrudedStructure.MoveAllStructuresPlan(Project3D.ExtrudedStructures, DX, DY)
            'now for the rest
            If moveNodeCoord Then
                For i As Integer = 0 To Project3D.NODES.Count - 1
                    Mod_Math.MoveNode(Project3D.NODES(i), DX, DY)
                Next
            End If
            msg = "Would you like to move the 2D design sections as well?"
            If moveNodeCoord Then
                If MsgBox(msg, vbYesNo, MyProgName & ": Move Design Sections") = vbYes Then
                    For I As Integer = 0 To Project3D.DesignSections.GetUpperBound(0)
                        ' Design sections shift vertically through stage 0's wall Y and
                        ' horizontally through MoveDX.
                        Project3D.DesignSections(I).Staging(0).MyWall.Y += DY
                        Project3D.DesignSections(I).MoveDX(DX)

                    Next
                End If
            End If
            Refresh()
        Catch ex As Exception

        End Try
        ' Any exception in the move is swallowed, and the command is reset regardless.
        DeepCommandManager.ResetAllCommand()
    End Sub
#End Region
#Region "       Handle 3D Basement Wall line "
#Region "       Handle 3D draw a new basement wall"
    ''' <summary>
    ''' Same click pattern as Handle_ClickDrawTemporaryLine, including node snapping. Closing near
    ''' the start hands the points to the basement wall generator without adding a closing point.
    ''' </summary>
    Private Sub Handle_DrawBasementWallLine(ByVal MyXcur As Double, ByVal MyYcur As Double, ByRef P3 As Project3D_Deep)
        Dim mg As Boolean
        Dim detnodes As List(Of Integer) = DetectNodes3D(P3.NODES, MouseCur.X, MouseCur.Y, mg)
        If detnodes.Count > 0 Then
            MyXcur = P3.NODES(detnodes(0)).X
            MyYcur = P3.NODES(detnodes(0)).Y
        End If
        Select Case ClickIs
            Case 0
                tempLineIsVisible = True
                tempLINE.ResetPoints(1, False)
                tempLINE.PT(0).X = MyXcur
                tempLINE.PT(0).Y = MyYcur
                tempLINE.PT(1).X = MyXcur
                tempLINE.PT(1).Y = MyYcur
                ClickIs += 1
                Exit Sub
            Case Else
                tempLineIsVisible = True
                If tempLINE.PointIsCloseToStart(MyXcur, MyYcur, 0.5) Then
                    Handle_CompleteBasementWall(P3)
                Else
                    tempLINE.AddPoint(MyXcur, MyYcur)
                    ClickIs += 1
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Clears the drawing state before generating, so the next click starts a fresh line. The stage
    ''' is clamped to 0 when no tab is selected, and the 2D tree flag UpdateGenTreeNow is set rather
    ''' than the 3D one.
    ''' </summary>
    Private Sub Handle_CompleteBasementWall(ByRef P3 As Project3D_Deep)
        tempLineIsVisible = False
        ClickIs = 0   'reset click index
        Dim stage As Integer = Math.Max(TBC_Stages.SelectedIndex, 0)
        Handle_CompleteBasementWallGen(P3, tempLINE, stage)
        DeepCommandManager.ResetAllCommand()
        UpdateGenTreeNow = True
        Me.ParentForm.Refresh()
    End Sub

#End Region

#End Region
End Class
End Namespace
