' Adds 3D struts and rakers to the plan through a two-click state machine that uses the shared
' ClickIs counter, the MyClickedX, MyClickedY and MyClickedItem arrays and the reusable
' tempStrut3D template. The first click detects a wale segment, or for struts also an existing
' strut, and fills the start fields of tempStrut3D. The next click fills the end fields. When a
' valid end is found, the method backs up the project, adds the strut, opens FRM_3DStruts on the
' new last strut and flags the tree and form for refresh. A second click that hits no valid target
' leaves ClickIs at 1, so the user can click again.
Imports DEEPEX2014.ModMain
Imports DeepEx2.CommandManager


Namespace DEEPEX2014
Partial Public Class FRM_DrawPlanNew
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Index of the item detected at each click: slot 0 for the first click and slot 1 for the
    ''' second, where a raker stores -1.
    ''' </summary>
    Private MyClickedItem() As Integer

    ''' <summary>
    ''' Runs once per click and finishes a wale-to-wale strut, a splay onto another strut, or a
    ''' strut ending on the wale's own wall segment.
    ''' </summary>
    Private Sub Handle_Add_Strut3D(ByVal myXcur As Double, ByVal myYcur As Double, ByRef P3 As Project3D_Deep)


        ' Declare the variable
        Dim N1 As NODE
        Dim N2 As NODE

        ' Distances along the first wale from its N1 end and its N2 end; the smaller one picks
        ' which end the strut is offset from.
        Dim offset1 As Double
        Dim offset2 As Double

        ' The same pair of end distances, measured for the wale picked on the second click.
        Dim offset11 As Double
        Dim offset22 As Double

        ' Any runtime error jumps to WOUT and leaves the method silently, so ClickIs and
        ' tempStrut3D keep whatever was set before the error.
        On Error GoTo WOUT

        Dim DectedWaleSegments As New List(Of Integer)
        Dim DectedStruts3D As New List(Of Integer)
        Dim DetectedNodes As New List(Of Integer)

        ' Never assigned, so detection runs with its default of False.
        Dim _ShowErrors As Boolean

        ' SelectedIndex is -1 when no stage tab is selected, and that value is passed on unchanged
        ' to detection here.
        Dim StageIndex As Integer = TBC_Stages.SelectedIndex

        ' First click: a wale is tried first, and an existing strut only if no wale is hit.
        If ClickIs = 0 Then

            Dim P_Xin, P_Yin As Integer
            P_Xin = Me.MouseCur.X
            P_Yin = Me.MouseCur.Y
            ' Hit-testing uses the MouseCur position, while offsets and stored clicks use the
            ' myXcur and myYcur arguments.
            DectedWaleSegments = P3.DetectWaleSegments3D(P3.WaleSegments, P_Xin, P_Yin, _ShowErrors, False, StageIndex, P3.D3_CurrentLevel)

            If DectedWaleSegments.Count > 0 Then
                ' Type 0 marks an ordinary strut; the second click can still change it to a splay
                ' type.
                tempStrut3D.GENERALTYPE = 0
                ClickIs = ClickIs + 1

                ' Resizing without Preserve discards clicks left over from an earlier command, so
                ' slot 0 always belongs to this click.
                ReDim MyClickedX(0)
                ReDim MyClickedY(0)
                ReDim MyClickedItem(0)

                MyClickedX(0) = myXcur
                MyClickedY(0) = myYcur
                Dim Mindex As Integer = DectedWaleSegments(0)
                MyClickedItem(0) = Mindex
                ReDim tempStrut3D.IsActive(0)
                tempStrut3D.IsActive(0) = True

                ' The True or False argument selects which wale end the distance is measured from.
                offset1 = P3.WaleSegments(Mindex).DistanceFromPoint(myXcur, myYcur, True, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, True, P3.WaleSegments)
                offset2 = P3.WaleSegments(Mindex).DistanceFromPoint(myXcur, myYcur, False, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, True, P3.WaleSegments)


                ' Check if we are assigning an offset to a wale connected to a wall
                If (P3.WaleSegments(Mindex).OffsetFromWallType > 0 And P3.WaleSegments(Mindex).OffsetFromWall > 0) Then
                    ' Find the start and end node of the wale.
                    Dim listNodes As List(Of NODE) = P3.WaleSegments(Mindex).GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)
                    ' For a wale offset from its wall, the end distances are recomputed in plan
                    ' from the projection of the click onto the line between the wale's start and
                    ' end nodes.
                    Dim projectionPt As New NODE
                    ' Find the projection point between start and end nodes
                    Dim temp As Boolean = FindProjectionPointToLineSegment(listNodes(0), listNodes(1), New NODE With {.X = myXcur, .Y = myYcur}, projectionPt)
                    ' Calculate the real "XY" plan distance between the clicked location and the wale node location
                    If (temp) Then
                        ' Example: with nodes at (0,0) and (10,0) and a click at (3,0.5), the
                        ' projection is (3,0), giving offset1 = 3 and offset2 = 7.
                        offset1 = Node_DistancePlan(listNodes(0), projectionPt)
                        offset2 = Node_DistancePlan(listNodes(1), projectionPt)
                    End If
                End If

                ' A tie goes to the N1 end. Example: offset1 = 1.2 and offset2 = 3.8 keep N1 with
                ' OFFset1 = 1.2.
                If offset1 <= offset2 Then

                    tempStrut3D.UseWaleN1 = True
                    tempStrut3D.WL1_Index = Mindex
                    tempStrut3D.WL1_TAG = P3.WaleSegments(Mindex).Tag
                    tempStrut3D.N1 = P3.WaleSegments(Mindex).N1

                    tempStrut3D.OFFset1 = Math.Round(offset1, 3)
                    ' The end offset is zeroed until the second click supplies it.
                    tempStrut3D.OFFset2 = 0


                Else

                    tempStrut3D.UseWaleN1 = True
                    tempStrut3D.WL1_Index = Mindex
                    tempStrut3D.WL1_TAG = P3.WaleSegments(Mindex).Tag
                    tempStrut3D.N1 = P3.WaleSegments(Mindex).N2


                    tempStrut3D.OFFset1 = Math.Round(offset2, 3)
                    tempStrut3D.OFFset2 = 0


                End If

                ' The end is left unset so that a stale end from the previous strut is not reused.
                tempStrut3D.UseWaleN2 = False


                ' "-1" tags mean the start and end are not connected to another item.
                tempStrut3D.StartConnectionItemTag = "-1"
                tempStrut3D.EndConnectionItemTag = "-1"

                tempStrut3D.WL2_TAG = ""

                ' Without this exit, the ClickIs = 1 block below would run on this same click.
                Exit Sub

            Else
                ' No wale was hit, so the start may instead be a point on an existing strut, which
                ' makes a splay.
                DectedStruts3D = P3.DetectStrut3D(P3.Struts3D, P_Xin, P_Yin, _ShowErrors, False, StageIndex, P3.D3_CurrentLevel, True)
                If Not (DectedStruts3D Is Nothing) Then
                    If DectedStruts3D.Count > 0 Then
                        tempStrut3D.GENERALTYPE = Strut3D_Splay_Licci2Truss
                        ClickIs = ClickIs + 1
                        ReDim MyClickedX(0)
                        ReDim MyClickedY(0)
                        ReDim MyClickedItem(0)

                        MyClickedX(0) = myXcur
                        MyClickedY(0) = myYcur
                        Dim Mindex As Integer = DectedStruts3D(0)
                        MyClickedItem(0) = Mindex
                        ReDim tempStrut3D.IsActive(0)
                        tempStrut3D.IsActive(0) = True


                        ' The splay start is tied to the clicked strut through its Tag.
                        tempStrut3D.StartConnectionItemTag = P3.Struts3D(Mindex).Tag

                        ' Find distance of click point from start and end of strut

                        Dim tempStartNode As NODE = New NODE
                        Dim tempEndNode As New NODE
                        Dim Angle1, Angle2 As Double
                        ' Fills tempStartNode and tempEndNode with the plan end points of the
                        ' detected strut.
                        Project3D.Struts3D(DectedStruts3D(0)).SetStartAndEndNodes(tempStartNode, tempEndNode, P3.NODES, Angle1, Angle2, P3.WallPerimeters, P3.WaleSegments, False, P3, False, False)

                        Dim distance1 As Double = CDbl(Math.Sqrt(((MyClickedX(0) - tempStartNode.X) ^ 2 + (MyClickedY(0) - tempStartNode.Y) ^ 2)))
                        Dim distance2 As Double = CDbl(Math.Sqrt(((MyClickedX(0) - tempEndNode.X) ^ 2 + (MyClickedY(0) - tempEndNode.Y) ^ 2)))


                        ' Example: a strut from (0,0) to (6,8) clicked at (3,4) gives 5 and 5; the
                        ' tie keeps the start, so OffsetStartFromEnd = False and OFFset1 = 5.
                        If distance1 <= distance2 Then
                            tempStrut3D.OffsetStartFromEnd = False
                            distance1 = Math.Round(distance1, 2)
                        Else
                            distance1 = Math.Round(distance2, 2)
                            tempStrut3D.OffsetStartFromEnd = True
                        End If

                        ' Rounded to 2 decimals here, while wale offsets are rounded to 3.
                        tempStrut3D.OFFset1 = distance1


                        ' The start lies on a strut, so the later wall-segment branch, which needs
                        ' UseWaleN1, is skipped.
                        tempStrut3D.UseWaleN1 = False

                        ' Exit so the same click does not also run the second-click block.
                        Exit Sub

                    End If
                End If
            End If

        End If


        ' Second click: the first click set the start, and this click looks for a valid end.
        If (ClickIs = 1) Then
            ' A splay that starts on a strut may only end on a strut, so wale detection is
            ' skipped.
            If tempStrut3D.GENERALTYPE <> Strut3D_Splay_Licci2Truss Then

                DectedWaleSegments = P3.DetectWaleSegments3D(P3.WaleSegments, MouseCur.X, MouseCur.Y, False, False, StageIndex, P3.D3_CurrentLevel)
                'Find Wale Candidates
                If (Not IsNothing(DectedWaleSegments)) Then
                    If (DectedWaleSegments.Count > 0) Then
                        ' Clicking the first wale again does not end here; control falls through
                        ' to strut detection and then to the wall-segment check.
                        If DectedWaleSegments(0) <> MyClickedItem(0) Then

                            ' Resetting the counter before adding the strut means the next click
                            ' starts a new strut.
                            ClickIs = 0

                            ReDim Preserve MyClickedX(1)
                            ReDim Preserve MyClickedY(1)
                            ReDim Preserve MyClickedItem(1)

                            MyClickedX(1) = myXcur
                            MyClickedY(1) = myYcur
                            Dim Mindex As Integer = DectedWaleSegments(0)
                            MyClickedItem(1) = Mindex

                            ' Ends the active command once the second pick is accepted.
                            DeepCommandManager.ResetAllCommand()

                            offset11 = P3.WaleSegments(Mindex).DistanceFromPoint(myXcur, myYcur, True, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, True, P3.WaleSegments)
                            offset22 = P3.WaleSegments(Mindex).DistanceFromPoint(myXcur, myYcur, False, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, True, P3.WaleSegments)
                            tempStrut3D.GENERALTYPE = 0

                            ' Ties pick the N1 end, the same rule as for the start.
                            If offset11 <= offset22 Then

                                tempStrut3D.UseWaleN2 = True
                                tempStrut3D.WL2_Index = Mindex
                                tempStrut3D.WL2_TAG = P3.WaleSegments(Mindex).Tag
                                tempStrut3D.N2 = P3.WaleSegments(Mindex).N1

                                tempStrut3D.OFFset2 = Math.Round(offset11, 3)
                            Else

                                tempStrut3D.UseWaleN2 = True
                                tempStrut3D.WL2_Index = Mindex
                                tempStrut3D.WL2_TAG = P3.WaleSegments(Mindex).Tag
                                tempStrut3D.N2 = P3.WaleSegments(Mindex).N2

                                tempStrut3D.OFFset2 = Math.Round(offset22, 3)

                            End If
                            ' The index of the last stage tab, passed as the upper stage bound.
                            Dim AmaxStages As Integer = TBC_Stages.TabPages.Count - 1
                            Dim ACurrentStages As Integer = TBC_Stages.SelectedIndex
                            ' Clamped so that a SelectedIndex of -1 becomes stage 0.
                            ACurrentStages = Math.Max(ACurrentStages, 0)


                            ' The project snapshot is taken before the strut is added.
                            MyBackUp.BackUpProject(P3, 34, Nothing)
                            tempStrut3D.Add_NewStrut3D(Project3D.Struts3D, ACurrentStages, AmaxStages, Project3D)

                            ' The new strut is assumed to be appended last, so the dialog is
                            ' opened on the highest index.
                            Dim LastDropStrut As Integer = Project3D.Struts3D.Count - 1

                            Dim FRM_3DStruts2 As New FRM_3DStruts(LastDropStrut, P3.Struts3D, P3)
                            ' The FEM model is updated only when GetValues returns False.
                            If Not FRM_3DStruts2.GetValues Then
                                Project3D.update3DFEM(2)
                            End If

                            ' Requests a tree rebuild and repaints the parent form.
                            UpdateGenTreeNow3D = True

                            Me.ParentForm.Invalidate()

                            Exit Sub

                        End If
                    End If
                End If

            End If

            ' The end may be a point on an existing strut; a first click on a strut always reaches
            ' this detection.
            DectedStruts3D = P3.DetectStrut3D(Project3D.Struts3D, MouseCur.X, MouseCur.Y, False, False, StageIndex, P3.D3_CurrentLevel, True)

            If (Not IsNothing(DectedStruts3D)) Then
                If (DectedStruts3D.Count > 0) Then

                    ' The splay is accepted, so the next click starts over.
                    ClickIs = 0

                    ReDim Preserve MyClickedX(1)
                    ReDim Preserve MyClickedY(1)
                    ReDim Preserve MyClickedItem(1)

                    MyClickedX(1) = myXcur
                    MyClickedY(1) = myYcur
                    MyClickedItem(1) = DectedStruts3D(0)

                    DeepCommandManager.ResetAllCommand()

                    'Find distance of click point from start and end of strut to be used to 'split' point
                    N1 = New NODE

                    N2 = New NODE
                    Dim Angle1, Angle2 As Double
                    Project3D.Struts3D(DectedStruts3D(0)).SetStartAndEndNodes(N1, N2, P3.NODES, Angle1, Angle2, P3.WallPerimeters, P3.WaleSegments, False, P3, False, False)
                    ' The nearer strut end is chosen by the same rule as the start. The distance
                    ' becomes OFFset2, and OffsetFromEnd records which end it is measured from.
                    Dim distance1 As Double = CDbl(Math.Sqrt(((MyClickedX(1) - N1.X) ^ 2 + (MyClickedY(1) - N1.Y) ^ 2)))
                    Dim distance2 As Double = CDbl(Math.Sqrt(((MyClickedX(1) - N2.X) ^ 2 + (MyClickedY(1) - N2.Y) ^ 2)))

                    If distance1 <= distance2 Then
                        tempStrut3D.OffsetFromEnd = False
                        distance1 = Math.Round(distance1, 2)
                    Else
                        distance1 = Math.Round(distance2, 2)
                        tempStrut3D.OffsetFromEnd = True
                    End If

                    tempStrut3D.OFFset2 = distance1

                    ' A strut-to-strut start keeps Licci2Truss; a wale start becomes Truss2Truss.
                    If tempStrut3D.GENERALTYPE <> Strut3D_Splay_Licci2Truss Then
                        tempStrut3D.GENERALTYPE = Strut3D_Splay_Truss2Truss
                    End If

                    ' Clears the wale end fields because this end lies on a strut.
                    tempStrut3D.UseWaleN2 = False
                    tempStrut3D.WL2_Index = -1
                    tempStrut3D.N2 = 0
                    tempStrut3D.WL2_TAG = ""

                    Dim AmaxStages As Integer = TBC_Stages.TabPages.Count - 1
                    Dim ACurrentStages As Integer = TBC_Stages.SelectedIndex
                    ACurrentStages = Math.Max(ACurrentStages, 0)

                    MyBackUp.BackUpProject(P3, 34, Nothing)
                    ' The target strut's Tag identifies where the splay ends; Licci2Truss also
                    ' passes the Tag of the strut it starts from.
                    Select Case tempStrut3D.GENERALTYPE
                        Case Strut3D_Splay_Truss2Truss
                            tempStrut3D.Add_NewStrutSplay3D(Project3D.Struts3D, ACurrentStages, AmaxStages, Project3D.Struts3D(DectedStruts3D(0)).Tag, Project3D)

                        Case Strut3D_Splay_Licci2Truss
                            tempStrut3D.Add_NewStrutSplay3DStrutToStrut(Project3D.Struts3D, ACurrentStages, AmaxStages, Project3D.Struts3D(DectedStruts3D(0)).Tag, Project3D, tempStrut3D.StartConnectionItemTag)
                    End Select

                    'Find index in project level of the new added strut (just above the latest)

                    Dim AmaxStruts3D As Integer = Project3D.Struts3D.Count - 1
                    ' Resets the template type so the next strut begins as an ordinary one.
                    tempStrut3D.GENERALTYPE = 0

                    ' Unlike the other branches, GetValues is not called here and the FEM update
                    ' below always runs.
                    Dim FRM_3DStruts As New FRM_3DStruts(AmaxStruts3D, P3.Struts3D, P3)

                    Project3D.update3DFEM(2)
                    UpdateGenTreeNow3D = True
                    Me.ParentForm.Invalidate()
                    Exit Sub

                End If

            End If

            ' Only for a start on a wall-offset wale: clicking that wale's own wall segment ends
            ' the strut on the wall.
            If tempStrut3D.UseWaleN1 Then

                Dim tempWale As WaleSegment = Project3D.WaleSegments(tempStrut3D.WL1_Index)
                If (tempWale.OffsetFromWallType > 0 And tempWale.OffsetFromWall > 0) Then
                    Dim WPTemp As WallPerimeter = P3.WallPerimeters(tempWale.WP_Index)
                    ' Hit-tests only the segments of the wall perimeter the wale belongs to.
                    Dim tempID As List(Of Integer) = DetectWallSegments3D(WPTemp.SEGS, MouseCur.X, MouseCur.Y, False)
                    If (Not tempID Is Nothing) Then
                        If tempID.Count > 0 Then

                            ' The segment must be the one the wale sits on (WS_Index); any other
                            ' segment is ignored and ClickIs stays 1.
                            If tempID(0) = tempWale.WS_Index Then

                                tempStrut3D.GENERALTYPE = 4
                                ClickIs = 0

                                tempStrut3D.UseWaleN2 = False
                                tempStrut3D.WL2_Index = -1
                                tempStrut3D.WL2_TAG = ""
                                ' N2 = -1 and an empty WL2_TAG mean the strut has no wale or node
                                ' at its end.
                                tempStrut3D.N2 = -1
                                ' The end keeps the same offset as the start, so the end point is
                                ' placed at the same distance along the wall.
                                tempStrut3D.OFFset2 = tempStrut3D.OFFset1
                                tempStrut3D.ConnectEndItemType = Strut3DD.CONNECT_WALLSEGMENT

                                Dim AmaxStages As Integer = TBC_Stages.TabPages.Count - 1
                                Dim ACurrentStages As Integer = TBC_Stages.SelectedIndex
                                ACurrentStages = Math.Max(ACurrentStages, 0)

                                MyBackUp.BackUpProject(P3, 34, Nothing)

                                ' The wall segment is identified by its Tag, not by its index.
                                tempStrut3D.EndConnectionItemTag = WPTemp.SEGS(tempID(0)).Tag

                                tempStrut3D.Add_NewStrut3D(Project3D.Struts3D, ACurrentStages, AmaxStages, Project3D)

                                Dim AmaxStruts3D As Integer = Project3D.Struts3D.Count - 1
                                Dim FRM_3DStruts2 As New FRM_3DStruts(AmaxStruts3D, P3.Struts3D, P3)
                                If Not FRM_3DStruts2.GetValues Then
                                    Project3D.update3DFEM(2)
                                End If
                                ' Type and end-connection fields are restored so the next strut
                                ' does not inherit the wall connection.
                                tempStrut3D.GENERALTYPE = 0

                                tempStrut3D.ConnectEndItemType = Strut3DD.CONNECT_DEFAULT
                                tempStrut3D.EndConnectionItemTag = ""

                                UpdateGenTreeNow3D = True
                                Me.ParentForm.Invalidate()
                            End If

                        End If

                    End If

                End If


            End If

        End If

' Shared exit point for the normal end and for errors caught by On Error.
WOUT:


    End Sub

    ''' <summary>
    ''' Starts a raker on a wale with the first click. The second click, which may be anywhere, sets
    ''' the plan direction and length, and a footing hit there sets the slope.
    ''' </summary>
    Private Sub Handle_Add_Raker3D(ByVal myXcur As Double, ByVal myYcur As Double, ByRef P3 As Project3D_Deep)


        ' Errors jump to WOUT without any message.
        On Error GoTo WOUT

        Dim DectedWaleSegments As New List(Of Integer)
        Dim DectedStruts3D As New List(Of Integer)
        Dim DetectedNodes As New List(Of Integer)

        Dim _ShowErrors As Boolean

        Dim StageIndex As Integer = TBC_Stages.SelectedIndex

        If ClickIs = 0 Then

            Dim P_Xin, P_Yin As Integer
            P_Xin = Me.MouseCur.X
            P_Yin = Me.MouseCur.Y
            ' Only a wale can start a raker; a first click that misses leaves ClickIs at 0.
            DectedWaleSegments = P3.DetectWaleSegments3D(P3.WaleSegments, P_Xin, P_Yin, _ShowErrors, False, StageIndex, P3.D3_CurrentLevel)

            If DectedWaleSegments.Count > 0 Then
                ' Set before the second click, and set again after adding, so the template stays a
                ' raker while this command is active.
                tempStrut3D.GENERALTYPE = Strut3D_Raker
                ClickIs = ClickIs + 1

                ReDim MyClickedX(0)
                ReDim MyClickedY(0)
                ReDim MyClickedItem(0)

                MyClickedX(0) = myXcur
                MyClickedY(0) = myYcur
                Dim Mindex As Integer = DectedWaleSegments(0)
                MyClickedItem(0) = Mindex
                ReDim tempStrut3D.IsActive(0)
                tempStrut3D.IsActive(0) = True


                ' Unlike struts, no wall-offset projection is applied, so raw DistanceFromPoint
                ' values are used.
                Dim offset1 As Double = P3.WaleSegments(Mindex).DistanceFromPoint(myXcur, myYcur, True, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, True, P3.WaleSegments)
                Dim offset2 As Double = P3.WaleSegments(Mindex).DistanceFromPoint(myXcur, myYcur, False, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, True, P3.WaleSegments)
                If offset1 <= offset2 Then

                    tempStrut3D.UseWaleN1 = True
                    tempStrut3D.WL1_Index = Mindex
                    tempStrut3D.WL1_TAG = P3.WaleSegments(Mindex).Tag
                    tempStrut3D.N1 = P3.WaleSegments(Mindex).N1

                    tempStrut3D.OFFset1 = Math.Round(offset1, 3)
                    tempStrut3D.OFFset2 = 0


                Else

                    tempStrut3D.UseWaleN1 = True
                    tempStrut3D.WL1_Index = Mindex
                    tempStrut3D.WL1_TAG = P3.WaleSegments(Mindex).Tag
                    tempStrut3D.N1 = P3.WaleSegments(Mindex).N2

                    tempStrut3D.OFFset1 = Math.Round(offset2, 3)
                    tempStrut3D.OFFset2 = 0


                End If

                tempStrut3D.UseWaleN2 = False


                tempStrut3D.StartConnectionItemTag = "-1"
                tempStrut3D.EndConnectionItemTag = "-1"

                tempStrut3D.WL2_TAG = ""

            End If

        ElseIf ClickIs = 1 Then

            ' Any second click completes the raker; no target detection is needed.
            ClickIs = 0

            ReDim Preserve MyClickedX(1)
            ReDim Preserve MyClickedY(1)
            ReDim Preserve MyClickedItem(1)

            'Find clicked strut3D
            MyClickedX(1) = myXcur
            MyClickedY(1) = myYcur
            ' -1 means the second click did not pick an item.
            MyClickedItem(1) = -1

            tempStrut3D.UseWaleN2 = False

            ' Horizontal direction of the start wale in radians.
            Dim hAngle1 As Double = P3.WaleSegments(tempStrut3D.WL1_Index).GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)
            ' Subtracting a quarter turn gives the wale's perpendicular, which the raker's plan
            ' angle is measured from.
            Dim hAngle2 As Double = hAngle1 - (Math.PI / 2)

            ' Direction from the second click back to the first.
            Dim hAngle As Double = FindAnglefromX(MyClickedX(1), MyClickedY(1), MyClickedX(0), MyClickedY(0))


            ' This becomes the deviation from the wale perpendicular.
            hAngle = hAngle - hAngle2

            Dim vAngle As Double = -30

            ' Snaps to square: a rounded cosine of 0.99 or more, within about 9.9 degrees, sets
            ' hAngle to 0.
            If (Math.Round(Math.Cos(hAngle), 2) >= 0.99) Then hAngle = 0

            tempStrut3D.AngleXY = DEG(hAngle)
            tempStrut3D.AngleZ = -30

            Dim tempWL1 As WaleSegment = P3.WaleSegments(tempStrut3D.WL1_Index)
            ' Plan length is the click distance less the wale's plan width, widened by
            ' 1/|cos(hAngle)| for skew. Example: clicks 5 apart with width 0.4 and hAngle = 0 give
            ' 4.6.
            tempStrut3D.Luser = CDbl(Math.Sqrt(((MyClickedX(0) - MyClickedX(1)) ^ 2 + (MyClickedY(0) - MyClickedY(1)) ^ 2))) - (tempWL1.Return_MyPlanWidth(P3.WaleSections, P3.HydraulicWalers, tempWL1.WL_Index, P3, True) / Math.Abs(Math.Cos(hAngle)))


            ' The incline comes from the footing's z(0)+T less the wale Z over the plan length.
            ' For example, 7 less 10 over 4.6 gives about -33.1 degrees.
            Dim tempFootIndex As Integer = Footing.ReturnDetectedFootingIndex(P3.Footings, MyClickedX(1), MyClickedY(1), StageIndex, MouseCur.X, MouseCur.Y)
            ' Without a footing under the second click, AngleZ keeps its default of -30.
            If tempFootIndex >= 0 Then
                Dim tempZftng = P3.Footings(tempFootIndex).z(0) + P3.Footings(tempFootIndex).T
                Dim tempzWL1 = tempWL1.Z

                tempStrut3D.AngleZ = DEG(Math.Atan((tempZftng - tempzWL1) / tempStrut3D.Luser))

            End If

            ' Converts the plan length to the inclined length. Example: 4.6 at -30 degrees gives
            ' 4.6 / 0.866 = 5.31.
            tempStrut3D.Luser *= 1 / Math.Abs(Math.Cos(RAD(tempStrut3D.AngleZ)))

            Dim AmaxStages As Integer = TBC_Stages.TabPages.Count - 1
            Dim ACurrentStages As Integer = TBC_Stages.SelectedIndex
            ACurrentStages = Math.Max(ACurrentStages, 0)

            ' UseCustomL makes the add use the computed Luser; it is cleared after the add.
            tempStrut3D.UseCustomL = True
            MyBackUp.BackUpProject(P3, 34, Nothing)
            tempStrut3D.Add_NewStrut3D(P3.Struts3D, ACurrentStages, AmaxStages, Project3D)
            ' Resets the angles and the custom-length flag so later strut commands do not inherit
            ' them.
            tempStrut3D.AngleXY = 0
            tempStrut3D.AngleZ = 0
            tempStrut3D.UseCustomL = False

            Dim AmaxStruts3D As Integer = P3.Struts3D.Count - 1
            DeepCommandManager.ResetAllCommand()

            ' The template is kept as a raker for further picks.
            tempStrut3D.GENERALTYPE = Strut3D_Raker

            Dim FRM_3DStruts As New FRM_3DStruts(AmaxStruts3D, P3.Struts3D, P3)

            ' The FEM model is updated only when GetValues returns False.
            If Not FRM_3DStruts.GetValues Then
                Project3D.update3DFEM(2)
            End If

        Else

        End If

WOUT:


    End Sub

End Class
End Namespace
