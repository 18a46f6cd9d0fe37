' Turns clicks and key releases on the drawing canvas into edits of a tunnel section made of one
' external polyline and a list of internal ones. A left click first converts the mouse position to
' rounded drawing coordinates, then either adds a vertex or arc to the polyline being drawn, or
' selects a polyline, starts drawing on it and moves any dragged vertices. EditingPoly is the
' shared selector: -1 means the external polyline, and any other value indexes the internal list,
' so getEditedPoly follows it. After each edit the grids are refilled through
' TunnelSectionToFormEx/TunnelSectionToFormInt, with the matching enable flag held False only for
' the length of that call. Releasing Control or Shift clears the modifier state that the drawing
' mode reads.
Namespace DEEPEX2014
Partial Class FRM_DrawGenericTunnel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enabled again each time a click starts drawing on a highlighted polyline.
    ''' </summary>
    Public WithEvents Button3 As System.Windows.Forms.Button

    ''' <summary>
    ''' Does nothing for buttons other than the left one. DrawLine picks the mode: True appends
    ''' geometry, False selects polylines and moves dragged points.
    ''' </summary>
    Private Sub DrawWindow_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DrawWindow.Click

        If e.Button = Windows.Forms.MouseButtons.Left Then
            FindExclusion()

            ' Maps pixels to drawing units around the view centre (xc, yc); for example Width 800,
            ' e.X 500, scale 20 and xc 10 give (500-400)/20+10 = 15. Y is negated because screen Y
            ' grows downward: Height 600, e.Y 200, yc 0 give 5.
            Dim x As Double = (e.X - DrawWindow.Width / 2) / CADengine.scale + CADengine.xc
            x = Math.Round(x, 2)
            Dim y As Double = -((e.Y - DrawWindow.Height / 2) / CADengine.scale) + CADengine.yc
            y = Math.Round(y, 2)

            If DrawLine = True Then
                ' The last list entry is the provisional point added when drawing starts, so the
                ' fixed vertex to align with is at Count-2. The larger offset wins: moving further
                ' in x keeps that vertex's y, which gives a horizontal segment.
                If Ortho = True And getEditedPoly.pointlist.Count > 1 Then
                    If Math.Abs(x - getEditedPoly.pointlist.Item(getEditedPoly.pointlist.Count - 2).x) > Math.Abs(y - getEditedPoly.pointlist.Item(getEditedPoly.pointlist.Count - 2).y) Then
                        y = getEditedPoly.pointlist.Item(getEditedPoly.pointlist.Count - 2).y
                    Else
                        x = getEditedPoly.pointlist.Item(getEditedPoly.pointlist.Count - 2).x
                    End If
                End If

                If lockpoint = True Then
                    ' Rounds down to a 0.25 grid: 3.87 gives 3 + Floor(3.48)*0.25 = 3.75. Because
                    ' Floor is used, -1.3 gives -2 + 2*0.25 = -1.5.
                    x = Math.Floor(x) + Math.Floor((x - Math.Floor(x)) * 100 / 25) * 0.25
                    y = Math.Floor(y) + Math.Floor((y - Math.Floor(y)) * 100 / 25) * 0.25
                End If

                If SnapPoint = True Then
                    If GenericTunTemp.ExPolUser.pointlist.Count > 1 Then
                        ' Every vertex within exclusion overwrites x and y, so the last match in
                        ' list order wins rather than the nearest. External vertices are snap
                        ' targets only while an internal polyline is being edited.
                        For i = 0 To GenericTunTemp.ExPolUser.pointlist.Count - 1
                            If (Math.Sqrt((GenericTunTemp.ExPolUser.pointlist.Item(i).x - x) ^ 2 + (GenericTunTemp.ExPolUser.pointlist.Item(i).y - y) ^ 2) < exclusion) And EditingPoly > -1 Then
                                x = GenericTunTemp.ExPolUser.pointlist.Item(i).x
                                y = GenericTunTemp.ExPolUser.pointlist.Item(i).y
                            End If
                        Next
                    End If


                    For i = 0 To GenericTunTemp.IntPolUser.Count - 1
                        For j = 0 To GenericTunTemp.IntPolUser(i).pointlist.Count - 1
                            ' Snaps to vertices of every internal polyline except the one being
                            ' edited, with the same last-match-wins rule.
                            If (Math.Sqrt((GenericTunTemp.IntPolUser(i).pointlist.Item(j).x - x) ^ 2 + (GenericTunTemp.IntPolUser(i).pointlist.Item(j).y - y) ^ 2) < exclusion) And EditingPoly <> i Then
                                x = GenericTunTemp.IntPolUser(i).pointlist.Item(j).x
                                y = GenericTunTemp.IntPolUser(i).pointlist.Item(j).y
                            End If
                        Next
                    Next
                End If

                ' A line click, or the first click of an arc, commits a plain vertex. For an arc
                ' this then advances arc1counter to 1.
                If DrawingTool = "Line" Or (DrawingTool = "Arc" And arc1counter = 0) Then
                    moveundo = False
                    If EditingPoly = -1 Then
                        ' Clicking within exclusion of the external polyline's first vertex closes
                        ' it. The provisional last entry is replaced by a copy of the first
                        ' vertex, and drawing stops.
                        If (Math.Sqrt((GenericTunTemp.ExPolUser.pointlist.Item(0).x - x) ^ 2 + (GenericTunTemp.ExPolUser.pointlist.Item(0).y - y) ^ 2) < exclusion) And GenericTunTemp.ExPolUser.pointlist.Count > 1 Then
                            GenericTunTemp.ExPolUser.pointlist.RemoveAt(GenericTunTemp.ExPolUser.pointlist.Count - 1)
                            GenericTunTemp.ExPolUser.pointlist.Add((GenericTunTemp.ExPolUser.pointlist.Item(0)))
                            DrawLine = False
                            TurnOff()

                            enableDGVexternal = False
                            ' Called with False after closing and with True while drawing
                            ' continues.
                            TunnelSectionToFormEx(False)
                            enableDGVexternal = True
                            DrawWindow.Focus()
                            CadPoint.Text = ""

                        Else
                            ' The new entry becomes the next provisional point; the previous one
                            ' stays at its last position as a fixed vertex.
                            getEditedPoly.pointlist.Add(New userSegment(x, y))
                            enableDGVexternal = False
                            TunnelSectionToFormEx(True)
                            enableDGVexternal = True
                            DrawWindow.Focus()
                            CadPoint.Text = ""

                        End If
                    Else
                        getEditedPoly.pointlist.Add(New userSegment(x, y))
                        enableDGVexternal = False
                        TunnelSectionToFormEx(True)
                        enableDGVexternal = True
                        enableDGVinternal = False
                        If EditingPoly > -1 Then TunnelSectionToFormInt(EditingPoly, True)
                        enableDGVinternal = True
                        DrawWindow.Focus()
                        CadPoint.Text = ""
                    End If

                    If DrawingTool = "Arc" And arc1counter = 0 Then
                        arc1counter = 1
                    End If
                ElseIf DrawingTool = "Arc" Then
                    moveundo = False
                    ' Second arc click: stores the intermediate point in TempPolyline2, which
                    ' snaps to the external start vertex when near it. It then moves to state 2
                    ' without changing the point list.
                    If arc1counter = 1 Then

                        If EditingPoly = -1 Then
                            If (Math.Sqrt((GenericTunTemp.ExPolUser.pointlist.Item(0).x - x) ^ 2 + (GenericTunTemp.ExPolUser.pointlist.Item(0).y - y) ^ 2) < exclusion) And GenericTunTemp.ExPolUser.pointlist.Count > 1 And EditingPoly = -1 Then

                                TempPolyline2.x = GenericTunTemp.ExPolUser.pointlist.Item(0).x
                                TempPolyline2.y = GenericTunTemp.ExPolUser.pointlist.Item(0).y

                                enableDGVexternal = False
                                TunnelSectionToFormEx(True)
                                enableDGVexternal = True
                                DrawWindow.Focus()
                                arc1counter = 2
                            Else
                                TempPolyline2.x = x
                                TempPolyline2.y = y

                                enableDGVexternal = False
                                TunnelSectionToFormEx(True)
                                enableDGVexternal = True
                                DrawWindow.Focus()
                                arc1counter = 2
                            End If
                        Else
                            TempPolyline2.x = x
                            TempPolyline2.y = y

                            enableDGVexternal = False
                            TunnelSectionToFormEx(True)
                            enableDGVexternal = True
                            enableDGVinternal = False
                            If EditingPoly > -1 Then TunnelSectionToFormInt(EditingPoly, True)
                            enableDGVinternal = True
                            DrawWindow.Focus()
                            arc1counter = 2
                        End If
                    ElseIf arc1counter = 2 Then
                        ' Third arc click: the arc is built from TempPolyline2, TempPolyline and
                        ' Arcsetter, and replaces the provisional last entry. The state returns to
                        ' 1, so arcs can be chained.
                        Dim TempArc As New userSegment(TempPolyline2.x, TempPolyline2.y, TempPolyline.x, TempPolyline.y, Arcsetter)
                        moveundo = False
                        getEditedPoly.pointlist.RemoveAt(getEditedPoly.pointlist.Count - 1)
                        getEditedPoly.pointlist.Add(TempArc)
                        arc1counter = 1

                        ' An exact match with the first vertex ends drawing on the external
                        ' polyline. In that case no new provisional point is appended.
                        If TempPolyline2.x = getEditedPoly.pointlist.Item(0).x And TempPolyline2.y = getEditedPoly.pointlist.Item(0).y And EditingPoly = -1 Then
                            DrawLine = False
                            TurnOff()

                            enableDGVexternal = False
                            TunnelSectionToFormEx(False)
                            enableDGVexternal = True
                            enableDGVinternal = False
                            If EditingPoly > -1 Then TunnelSectionToFormInt(EditingPoly, True)
                            enableDGVinternal = True
                        Else
                            getEditedPoly.pointlist.Add(New userSegment(x, y))
                        End If
                    End If
                End If
            Else
                ' The tolerance is 7 pixels in drawing units, for example 0.35 at scale 20.
                If GenericTunTemp.ExPolUser.isInsidePoly(x, y, 7 / CADengine.scale) Then
                    ' A click on an already highlighted external polyline resumes drawing on it. A
                    ' provisional point is added only when the outline is not closed (last vertex
                    ' differs from first).
                    If GenericTunTemp.ExPolUser.isHighlighted = True And dragpointPointCounter <= 1 Then

                        Button15.BackColor = Color.Transparent
                        Button15.BackgroundImage = My.Resources.selectiontool
                        SelectTool = False
                        Button2.Enabled = True
                        If GenericTunTemp.ExPolUser.pointlist.Item(GenericTunTemp.ExPolUser.pointlist.Count - 1).x <> GenericTunTemp.ExPolUser.pointlist.Item(0).x Or GenericTunTemp.ExPolUser.pointlist.Item(GenericTunTemp.ExPolUser.pointlist.Count - 1).y <> GenericTunTemp.ExPolUser.pointlist.Item(0).y Then GenericTunTemp.ExPolUser.pointlist.Add(New userSegment(x, y))
                        ShowLine = True
                        DrawLine = True
                        Button7.BackColor = Color.SteelBlue
                        Button15.Enabled = True
                        Button15.BackColor = Color.Transparent
                        Button14.Enabled = True
                        Button3.Enabled = True
                        Button4.Enabled = True
                        Button10.Enabled = True
                        Button2.Enabled = True
                        Button11.Enabled = True
                        If DrawingTool = "Line" Then TurnLineOn()
                        If DrawingTool = "Arc" Then TurnArcOn()
                        Setx = True
                        Button8.BackColor = Color.Transparent
                        Button2.Enabled = True
                        Button11.Enabled = True
                        NewPoint.Enabled = True

                        buttonend = False

                        EditingPoly = -1
                    End If
                    unHighlight()
                    If (dragpointPointCounter <= 1 Or dragpoint3 = False) Then GenericTunTemp.ExPolUser.isHighlighted = True
                Else
                    For i = 0 To GenericTunTemp.IntPolUser.Count - 1
                        ' EditingPoly is set before getEditedPoly so that the call returns
                        ' internal polyline i. If nothing is hit, EditingPoly is left at the last
                        ' index, or unchanged when the list is empty.
                        EditingPoly = i
                        Dim TempPoly As UserPolyline = getEditedPoly()
                        If TempPoly.isInsidePoly(x, y, 7 / CADengine.scale) Then
                            If getEditedPoly.isHighlighted = True And dragpointPointCounter <= 1 Then
                                Button15.BackColor = Color.Transparent
                                Button15.BackgroundImage = My.Resources.selectiontool
                                SelectTool = False
                                ShowLine = True
                                Button2.Enabled = False
                                Button7.BackColor = Color.Transparent
                                Button15.Enabled = True
                                Button15.BackColor = Color.Transparent
                                Button14.Enabled = True
                                Button11.Enabled = True
                                NewPoint.Enabled = True
                                Button3.Enabled = True
                                Button4.Enabled = True
                                Button10.Enabled = True
                                ' A provisional point is appended only when drawing was not
                                ' already active, so repeated clicks do not stack extra points.
                                If DrawLine = False Then getEditedPoly.pointlist.Add(New userSegment(x, y))
                                DrawLine = True
                                Button8.BackColor = Color.SteelBlue
                                If DrawingTool = "Line" Then TurnLineOn()
                                If DrawingTool = "Arc" Then TurnArcOn()
                            End If

                            unHighlight()
                            If (dragpointPointCounter <= 1 Or dragpoint3 = False) Then getEditedPoly.isHighlighted = True
                            Exit For
                        End If
                    Next
                End If

                ' Moves each dragged vertex to the click. dragpoint2(i) gives the polyline and
                ' Dragpoint(i) gives the entry index.
                If Dragpoint.Count > 0 And dragpoint3 = True Then
                    For i = 0 To Dragpoint.Count - 1
                        EditingPoly = dragpoint2(i)
                        Dim tempcoord As New List(Of Double)
                        tempcoord = getEditedPoly.pointlist.Item(Dragpoint.Item(i)).GetVals

                        ' GetVals(0) gives the segment kind: 0 is a point, 1 a three-point arc and
                        ' 2 a centre arc. For arcs, the stored values 1 and 2 are kept and only
                        ' the end point changes.
                        If tempcoord(0) = 0 Then
                            getEditedPoly.pointlist(Dragpoint.Item(i)) = New userSegment(x, y)
                        ElseIf tempcoord(0) = 1 Then
                            getEditedPoly.pointlist(Dragpoint.Item(i)) = New userSegment(x, y, tempcoord(1), tempcoord(2), "3points")
                        ElseIf tempcoord(0) = 2 Then
                            getEditedPoly.pointlist(Dragpoint.Item(i)) = New userSegment(x, y, tempcoord(1), tempcoord(2), "Center")
                        End If

                        unHighlight()
                        moveundo = True
                    Next
                End If

                ' Shows the tab that matches the selection. For an internal polyline, its row is
                ' selected in DGV_segments, whose row index equals EditingPoly.
                If EditingPoly = -1 Then
                    TabControl1.SelectedIndex = 0
                ElseIf EditingPoly > -1 Then
                    TabControl1.SelectedIndex = 1
                    DGV_segments.Rows.Item(EditingPoly).Selected = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clears modifier state on key release. Control resets Controlispresed; Shift turns orthogonal
    ''' drawing off and restores Button10's colour.
    ''' </summary>
    Private Sub drawindow_keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DrawWindow.KeyUp
        If e.KeyCode = Keys.LControlKey Or e.KeyCode = Keys.LControlKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.RControlKey Or e.KeyCode = Keys.Control Then
            Controlispresed = False
        ElseIf e.KeyCode = Keys.LShiftKey Or e.KeyCode = Keys.Shift Or e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.RShiftKey And Ortho Then
            Button10.BackColor = Color.Transparent
            Ortho = False
        End If

    End Sub

End Class
End Namespace
