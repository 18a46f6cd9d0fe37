' Implements keyboard and toolbar drawing of tunnel cross-section polylines: one exterior polyline
' (GenericTunTemp.ExPolUser) and a list of interior polylines (GenericTunTemp.IntPolUser), with
' the one being edited reached through getEditedPoly() and chosen by EditingPoly. The key handler
' keeps a small typed-coordinate state machine in shared fields. Setx and Sety say which
' coordinate is being typed, pointstringX and pointstringY buffer the digits, minusx and minusy
' hold the sign, and dotvalueX and dotvalueY record whether a decimal point was used. Enter turns
' the buffers into a userSegment. arc1counter tracks the arc stage (0 first point, 1 end point, 2
' intermediate or centre point), and insidewindow decides whether the list's last entry is a
' trailing placeholder to overwrite or whether points are appended. LinepointTextbox and
' ArcPointTextBox rebuild the CadPoint prompt from this state; TurnOff, TurnLineOn and TurnArcOn
' switch the toolbar between selection, line and arc modes.
Imports Clipper2Lib
Imports GeometryLib
Imports OpenTK.Graphics.OpenGL
Imports DEEPEX2014.FRM_DV_Arch
Imports DEEPEX2014.MODL_ProjectData
Imports DEEPEX2014.MODL_Drawing_extended
Imports DEEPEX2014.FRM_DrawGenericTunnel
Imports DeepEx
Namespace DEEPEX2014
Partial Friend Class FRM_DrawGenericTunnel
    Inherits System.Windows.Forms.Form

    ''HOTKEYS
    ''' <summary>
    ''' Handles drawing hotkeys and typed point coordinates
    ''' </summary>
    Private Sub DrawWindow_KeyDown(sender As Object, e As KeyEventArgs) _
       Handles DrawWindow.KeyDown

        ' Catch Conditional events for Example Control key must be pressed in any case

        If e.KeyCode = Keys.LControlKey Or e.KeyCode = Keys.LControlKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.RControlKey Or e.KeyCode = Keys.Control Then

            ' Sets the flag that the Ctrl+Z and Ctrl+E branches at the end of this handler test;
            ' nothing in this handler clears it.
            Controlispresed = True  'Used in combination with other buttons for commands such as Ctr+S etc

            ' Fast delete Code
        ElseIf e.KeyCode = Keys.Delete And CadPoint.Text = "" Then

            ' This fast delete runs only while no coordinate prompt is showing; when CadPoint has
            ' text, Delete falls through to the later branches that erase one typed character
            ' instead.
            If GenericTunTemp.IntPolUser.Count > 0 Then

                ' Only the point lists of highlighted interior polylines are emptied; the polyline
                ' entries themselves stay in IntPolUser. EditingPoly is borrowed as the loop index
                ' so getEditedPoly-style indexing stays consistent.
                Dim savedEditingPoly As Integer = EditingPoly
                For E1 = 0 To GenericTunTemp.IntPolUser.Count - 1
                    ' EditingPoly is restored to its previous value after this loop.
                    EditingPoly = E1
                    If GenericTunTemp.IntPolUser(EditingPoly).isHighlighted = True Then 'Intpoluser
                        GenericTunTemp.IntPolUser(EditingPoly).pointlist.Clear()
                    End If
                Next
                EditingPoly = savedEditingPoly

            End If

            ' The exterior polyline is emptied only when it has points and is highlighted.
            If GenericTunTemp.ExPolUser.pointlist.Count > 0 And GenericTunTemp.ExPolUser.isHighlighted = True Then

                For E1 = 0 To GenericTunTemp.ExPolUser.pointlist.Count - 1
                    GenericTunTemp.ExPolUser.pointlist.Clear()
                Next
            End If

        ElseIf e.KeyCode = Keys.LShiftKey Or e.KeyCode = Keys.Shift Or e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.RShiftKey Then

            ' Shift switches on orthogonal mode and marks Button10 as active; TurnOff later resets
            ' the button colour.
            Button10.BackColor = Color.SteelBlue

            Ortho = True

        ElseIf e.KeyCode = Keys.L And DrawingTool IsNot "Line" Then
            ' L while another tool is active opens a fresh X-coordinate entry at the mouse and
            ' switches to the line tool. TurnLineOn does nothing unless DrawLine is set, so with
            ' no polyline selected only the prompt appears.
            errormessage = False

            setpoint = True
            CadPoint.Location = mouselocation
            CadPoint.Text = "Add Line "

            dotvalueX = False
            Pointx = 0
            pointstringX = ""
            Setx = True
            Sety = False

            TurnLineOn()

        ElseIf e.KeyCode = Keys.A And DrawingTool IsNot "Arc" Then
            ' Same entry reset as the L key, but it switches to the arc tool; TurnArcOn also
            ' derives the arc stage from the edited list.
            errormessage = False

            setpoint = True
            CadPoint.Location = mouselocation
            CadPoint.Text = "Add Arc (using 2 points) "

            dotvalueX = False

            pointstringX = ""
            Pointx = 0
            Setx = True
            Sety = False

            TurnArcOn()

        ElseIf e.KeyCode = Keys.Enter And setpoint = True And DrawingTool = "Line" Or e.KeyCode = Keys.L And DrawingTool = "Line" Then ' H setpoint=true kai oriste initial drawing point x y before handle click 
            ' And binds tighter than Or, so this runs for Enter with setpoint set under the line
            ' tool, or for L pressed again under the line tool. It refreshes the prompt for the
            ' next point index and restarts X entry.
            LinepointTextbox()

            CadPoint.Location = mouselocation
            CadPoint.Text = Cadpointstring + "  ," + cadpointcoordinates

            dotvalueX = False

            pointstringX = ""
            Pointx = 0
            Setx = True
            Sety = False
            setpoint = False
        ElseIf e.KeyCode = Keys.Enter And setpoint = True And DrawingTool = "Arc" Or e.KeyCode = Keys.A And DrawingTool = "Arc" Then

            ' Arc counterpart of the branch above; ArcPointTextBox may reset arc1counter to 0
            ' before the prompt is built, so the prompt text is set after it.
            ArcPointTextBox()
            dotvalueX = False

            pointstringX = ""
            Pointx = 0
            Setx = True
            Sety = False
            setpoint = False

            CadPoint.Location = mouselocation
            CadPoint.Text = Cadpointstring + "  ," + cadpointcoordinates


        ElseIf e.KeyCode = Keys.OemMinus And Setx = True And Sety = False Then
            ' Toggles the X sign only while X is being typed; the sign is kept apart from the
            ' digit buffer and applied on Enter.
            If minusx = "-" Then
                minusx = ""
            ElseIf minusx = "" Then
                minusx = "-"
            End If

            CadPoint.Text = Cadpointstring + minusx + pointstringX + " ," + cadpointcoordinates

        ElseIf e.KeyCode = Keys.OemMinus And Setx = False And Sety = True Then
            ' Toggles the Y sign only while Y is being typed; the X part of the prompt is redrawn
            ' unchanged.
            If minusy = "-" Then
                minusy = ""
            ElseIf minusy = "" Then
                minusy = "-"
            End If

            CadPoint.Text = Cadpointstring + minusx + pointstringX + " ," + minusy + pointstringY + cadpointcoordinates

        ElseIf e.KeyCode = Keys.Oemcomma And Setx = True Then
            ' Comma ends X entry and starts Y with an empty buffer; X keeps its digits. Example:
            ' keys 1, 2, comma, 3 leave pointstringX "12" and pointstringY "3".
            CadPoint.Text = Cadpointstring + minusx + pointstringX + " ," + cadpointcoordinates
            dotvalueY = False

            PointY = 0
            pointstringY = ""
            Sety = True
            Setx = False

        ElseIf get_number(e) IsNot "NoNumber" And Setx = True And Sety = False Then
            ' numberinput records that at least one digit was typed; the insert-on-Enter branch
            ' below requires it. Digits are appended as text and parsed only on Enter.
            numberinput = True
            setpoint = False
            pointstringX = pointstringX + get_number(e) ' x value is equal to the existing value and the input

            CadPoint.Text = Cadpointstring + minusx + pointstringX + " ," + cadpointcoordinates

        ElseIf get_number(e) IsNot "NoNumber" And Sety = True And Setx = False Then
            ' Y digits are appended only after a comma has switched entry to Y.
            pointstringY = pointstringY + get_number(e) ': y value equals to teh existng value and the input(old value+ valuefrom keyboard)

            CadPoint.Text = Cadpointstring + minusx + pointstringX + " ," + minusy + pointstringY + cadpointcoordinates
            'enter to insert pointx y


        ElseIf e.KeyCode = Keys.Enter And numberinput = True Then ' H ENTER KANEI INSERT NEW POINT STIN POLY INTERIOR Ή EXTERIOR

            ' A typed insertion invalidates the pending move undo, so Ctrl+Z will not restore
            ' dragged points after this.
            moveundo = False

            ' '''''''''''''''''''We insert new point from typing numbers and enter
            If pointstringX IsNot "" Then
                ' Parsing uses the invariant culture, so "." is the decimal separator whatever the
                ' system locale is. An empty buffer gives 0. Example: pointstringX "12.5" with
                ' minusx "-" yields Pointx -12.5 after the sign step.
                Pointx = Convert.ToDouble(Convert.ToDecimal(pointstringX, Globalization.CultureInfo.InvariantCulture))


            Else
                Pointx = 0

            End If

            If pointstringY IsNot "" Then
                PointY = Convert.ToDouble(Convert.ToDecimal(pointstringY, Globalization.CultureInfo.InvariantCulture))

            Else
                PointY = 0

            End If


            If minusx = "-" Then

                ' Signs are applied after parsing because the buffers only ever hold digits and at
                ' most one dot.
                Pointx = Pointx * (-1)
            End If
            If minusy = "-" Then

                PointY = PointY * (-1)

            End If

            ' Insert point to the list of points for the purpose of drawing line

            If insidewindow = True And (DrawingTool = "Line" Or (DrawingTool = "Arc" And getEditedPoly().pointlist.Count = 1)) Then

                ' While the mouse is in the window the last list entry is the moving placeholder,
                ' so the typed point overwrites it. For an arc this applies only when that
                ' placeholder is the only entry, meaning the typed point is the arc's start.
                getEditedPoly().pointlist((getEditedPoly().pointlist.Count) - 1) = New userSegment(Pointx, PointY)

                'Import point and replace
                If (Pointx = getEditedPoly().pointlist(0).x And PointY = getEditedPoly().pointlist(0).y) And getEditedPoly().pointlist.Count > 2 And EditingPoly = -1 Then

                    ' Reached when the typed point equals the first point of the exterior polyline
                    ' (EditingPoly -1) and the list has more than two entries. The loop is then
                    ' closed and drawing ends without a new placeholder.
                    DrawLine = False

                    TurnOff()

                    enableDGVexternal = False
                ElseIf Pointx <> 0 Or PointY <> 0 Then
                    ' The new placeholder always differs from the point just typed: a non-origin
                    ' point gets (0,0) and the origin gets (1,0).
                    getEditedPoly().pointlist.Add(New userSegment(0, 0)) 'end =0 in order for loop to work
                Else
                    getEditedPoly().pointlist.Add(New userSegment(1, 0))

                End If
                ' The prompt index is recomputed from the new list length; LinepointTextbox
                ' subtracts one for the placeholder.
                LinepointTextbox()

                If DrawingTool = "Arc" Then
                    ' After the start point the arc waits for its end point (stage 1).
                    arc1counter = 1
                    ArcPointTextBox()

                End If


            ElseIf insidewindow = False And (DrawingTool = "Line" Or (DrawingTool = "Arc" And getEditedPoly().pointlist.Count = 0)) Then
                ' With the mouse outside the window there is no placeholder, so the point is
                ' appended. For an arc this is the start point only when the list is empty.
                getEditedPoly().pointlist.Add(New userSegment(Pointx, PointY))
                LinepointTextbox()

                If DrawingTool = "Arc" Then
                    arc1counter = 1
                    ' ArcPointTextBox sees one committed point here and keeps stage 1, so the
                    ' prompt asks for the arc end.
                    ArcPointTextBox() 'we import a second point and read it in the panel
                End If

            ElseIf arc1counter = 1 And DrawingTool = "Arc" Then  'THIS IMPORT IN DRAWLINE THE 2ND POINT TO CONTROL ARC ENTER THE SECOND POINT

                ' Stage 1: the typed point is kept in TempPolyline2 as the arc end. Stage 2 then
                ' asks for the intermediate or centre point, depending on Arcsetter.
                TempPolyline2.x = Pointx
                TempPolyline2.y = PointY
                arc1counter = 2

                ArcPointTextBox() 'second point for arc defines radius point

            ElseIf arc1counter = 2 And insidewindow = True Then 'THIS IMPORT IN DRAWLINE THE 2ND POINT TO CONTROL ARC ENTER THE SECOND POINT
                ' Stage 2 builds the arc segment from the stored end point, the point just typed
                ' and the Arcsetter mode, and puts it in place of the placeholder. Resetting to
                ' stage 1 lets the next arc chain from this end.
                Dim m As New userSegment(TempPolyline2.x, TempPolyline2.y, Pointx, PointY, Arcsetter)
                getEditedPoly().pointlist((getEditedPoly().pointlist.Count) - 1) = m
                arc1counter = 1
                ArcPointTextBox()
                ' The closing test compares the arc's end point, not the point just typed, with
                ' the first point of the exterior polyline.
                If TempPolyline2.x = getEditedPoly().pointlist(0).x And TempPolyline2.y = getEditedPoly().pointlist(0).y And EditingPoly = -1 Then

                    DrawLine = False

                    TurnOff()

                    enableDGVexternal = False
                Else
                    getEditedPoly().pointlist.Add((New userSegment(0, 0)))

                End If

            ElseIf arc1counter = 2 And insidewindow = False Then
                ' Outside-window arc completion: the segment is appended instead of replacing a
                ' placeholder, and no new placeholder is added.
                Dim m As New userSegment(TempPolyline2.x, TempPolyline2.y, Pointx, PointY, Arcsetter)
                getEditedPoly().pointlist.Add(m)
                arc1counter = 1
                ArcPointTextBox()
                If TempPolyline2.x = getEditedPoly().pointlist(0).x And TempPolyline2.y = getEditedPoly().pointlist(0).y And EditingPoly = -1 Then

                    DrawLine = False
                    TurnOff()

                    enableDGVexternal = False
                    ' Only on this outside-window closing path is the section pushed to the form,
                    ' with enableDGVexternal cleared during the call and set again afterwards.
                    TunnelSectionToFormEx(False)
                    enableDGVexternal = True

                End If

            End If

            ' Every insertion ends by resetting the whole entry state, so the next key starts a
            ' new X coordinate with no sign or dot.
            Pointx = 0
            PointY = 0

            dotvalueX = False
            dotvalueY = False

            Setx = True
            Sety = False
            CadPoint.Text = ""

            setpoint = False
            minusy = ""
            minusx = ""
            pointstringY = ""
            pointstringX = ""

            If DrawLine = True Then
                ' The empty-value prompt is shown again only while drawing continues; after the
                ' loop closes, DrawLine is False and the prompt stays blank.
                CadPoint.Text = Cadpointstring + minusx + pointstringX + " ," + cadpointcoordinates

            End If

            numberinput = False

        ElseIf Setx = True And (e.KeyCode = Keys.OemPeriod Or e.KeyCode = Keys.Decimal) And pointstringX.Length > 0 And dotvalueX = False Then

            ' A dot is accepted once per coordinate and only after at least one digit, so a buffer
            ' can never start with "." or hold two dots.
            pointstringX = pointstringX + "."
            dotvalueX = True

            CadPoint.Text = Cadpointstring + minusx + pointstringX + " ," + minusy + cadpointcoordinates

        ElseIf Sety = True And (e.KeyCode = Keys.OemPeriod Or e.KeyCode = Keys.Decimal) And pointstringY.Length > 0 And dotvalueY = False Then
            ' Same single-dot rule for Y, tracked by dotvalueY.
            pointstringY = pointstringY + "."
            dotvalueY = True


            CadPoint.Text = Cadpointstring + minusx + pointstringX + " ," + minusy + pointstringY + cadpointcoordinates


            'DELETE CHARACTER
        ElseIf (e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back) And Setx = True Then

            If pointstringX.Length > 0 Then
                ' Removing a trailing dot re-allows a dot in the X buffer.
                If pointstringX.Chars(pointstringX.Length - 1) = "." Then
                    dotvalueX = False
                End If
                pointstringX = pointstringX.Substring(0, pointstringX.Length - 1)

                CadPoint.Text = Cadpointstring + minusx + pointstringX + " ," + minusy + cadpointcoordinates
            ElseIf pointstringX = "" Then
                ' An empty X buffer just stays in X entry.
                Setx = True


                CadPoint.Text = Cadpointstring + minusx + pointstringX + " ," + minusy + cadpointcoordinates
            End If

            'DELETE CHARACTER
        ElseIf (e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back) And Sety = True Then

            If pointstringY.Length > 0 Then
                If pointstringY.Chars(pointstringY.Length - 1) = "." Then
                    dotvalueY = False
                End If
                ' Removes the last Y character; a removed dot re-allows a dot in Y.
                pointstringY = pointstringY.Substring(0, pointstringY.Length - 1)

                CadPoint.Text = Cadpointstring + minusx + pointstringX + " ," + minusy + pointstringY + cadpointcoordinates
            ElseIf pointstringY = "" Then
                ' Backspace on an empty Y buffer returns to X entry without clearing the X digits.
                Sety = False
                Setx = True

                CadPoint.Text = Cadpointstring + minusx + pointstringX + " ," + minusy + cadpointcoordinates
            End If

        ElseIf e.KeyCode = Keys.Escape And CadPoint.Text = "" Then

            ' Escape with no prompt showing cancels drawing completely and returns the toolbar to
            ' selection mode.
            TurnOff()
            Button8.BackColor = Color.Transparent
            Pointx = 0
            PointY = 0
            dotvalueX = False
            dotvalueY = False
            Setx = True
            Sety = False
            CadPoint.Text = ""

            setpoint = False
            minusy = ""
            minusx = ""
            unHighlight()

            If insidewindow = True And DrawLine = True Then
                ' Drops the trailing placeholder. This must run before DrawLine is cleared below,
                ' because the test reads DrawLine.
                getEditedPoly().pointlist.RemoveAt((getEditedPoly().pointlist.Count) - 1)

            End If

            DrawLine = False
            buttonend = True

        ElseIf e.KeyCode = Keys.Escape And (Setx = True Or Sety = True Or setpoint = True) Then
            ' Escape while a coordinate is being typed discards only that entry. With Setx and
            ' Sety both False, digit keys are ignored until L, A or an Enter branch restarts X
            ' entry.
            dotvaluezero = "0"
            CadPoint.Text = ""
            Setx = False
            Sety = False
            Pointx = 0
            PointY = 0
            setpoint = False
            minusx = ""
            minusy = ""
            errormessage = False
            pointstringX = ""
            pointstringY = ""

        ElseIf e.KeyCode = Keys.Enter And EditingPoly >= 0 Then

            ' Enter with no typed number ends an interior polyline without closing it. Earlier
            ' Enter branches, for setpoint and numberinput, take priority over this one.
            TurnOff()
            Button8.BackColor = Color.Transparent
            Pointx = 0
            PointY = 0
            dotvalueX = False
            dotvalueY = False
            Setx = True
            Sety = False
            CadPoint.Text = ""

            setpoint = False
            minusy = ""
            minusx = ""

            DrawLine = False
            pointstringX = ""
            pointstringY = ""

            If insidewindow = True Then
                ' Only in-window drawing has a placeholder to remove.
                getEditedPoly().pointlist.RemoveAt((getEditedPoly().pointlist.Count) - 1)

            End If

        ElseIf e.KeyCode = Keys.Enter And EditingPoly = -1 Then
            ' Closing the exterior loop needs at least three real points: more than three entries
            ' in the window, counting the placeholder, or more than two outside it.
            If GenericTunTemp.ExPolUser.pointlist.Count > 3 And insidewindow = True Then
                ' The loop counts as closed when the last entry has the same coordinates as the
                ' first.
                If GenericTunTemp.ExPolUser.pointlist(GenericTunTemp.ExPolUser.pointlist.Count - 1).x = GenericTunTemp.ExPolUser.pointlist(0).x And GenericTunTemp.ExPolUser.pointlist(GenericTunTemp.ExPolUser.pointlist.Count - 1).y = GenericTunTemp.ExPolUser.pointlist(0).y Then
                    CadPoint.Location = mouselocation
                    CadPoint.Text = "Loop already closed"
                    errormessage = True
                Else
                    If DrawingTool = "Line" Then
                        ' Line tool: the placeholder is dropped and the first entry is appended
                        ' again, so the polyline ends where it started.
                        GenericTunTemp.ExPolUser.pointlist.RemoveAt(GenericTunTemp.ExPolUser.pointlist.Count - 1)
                        GenericTunTemp.ExPolUser.pointlist.Add(GenericTunTemp.ExPolUser.pointlist(0)) 'end =0 in order for loop to work

                        DrawLine = False

                        TurnOff()
                    ElseIf DrawingTool = "Arc" Then
                        ' Arc tool: the first point becomes the pending arc end and stage 2 is
                        ' entered. The next typed intermediate or centre point completes the
                        ' closing arc through the arc1counter = 2 branch, whose closing test then
                        ' matches the first point.
                        TempPolyline2.x = GenericTunTemp.ExPolUser.pointlist(0).x
                        TempPolyline2.y = GenericTunTemp.ExPolUser.pointlist(0).y
                        arc1counter = 2
                        ArcPointTextBox()

                        Pointx = 0
                        PointY = 0
                        pointstringY = ""
                        pointstringX = ""
                        dotvalueX = False
                        dotvalueY = False
                        Setx = True
                        Sety = False
                        CadPoint.Text = ""

                        setpoint = False
                        minusy = ""
                        minusx = ""
                        CadPoint.Text = Cadpointstring + minusx + pointstringX + " ," + cadpointcoordinates
                    End If
                End If
            ElseIf GenericTunTemp.ExPolUser.pointlist.Count > 2 And insidewindow = False Then
                ' Same closing logic without a placeholder to discard.
                If GenericTunTemp.ExPolUser.pointlist(GenericTunTemp.ExPolUser.pointlist.Count - 1).x = GenericTunTemp.ExPolUser.pointlist(0).x And GenericTunTemp.ExPolUser.pointlist(GenericTunTemp.ExPolUser.pointlist.Count - 1).y = GenericTunTemp.ExPolUser.pointlist(0).y Then
                    CadPoint.Location = mouselocation
                    CadPoint.Text = "Loop already closed"
                    errormessage = True
                ElseIf DrawingTool = "Line" Then
                    GenericTunTemp.ExPolUser.pointlist.Add(GenericTunTemp.ExPolUser.pointlist(0)) 'end =0 in order for loop to work

                    DrawLine = False
                    TurnOff()
                ElseIf DrawingTool = "Arc" Then
                    TempPolyline2.x = GenericTunTemp.ExPolUser.pointlist(0).x
                    TempPolyline2.y = GenericTunTemp.ExPolUser.pointlist(0).y
                    arc1counter = 2

                    ArcPointTextBox()

                    Pointx = 0
                    PointY = 0
                    pointstringX = ""
                    pointstringY = ""
                    dotvalueX = False
                    dotvalueY = False
                    Setx = True
                    Sety = False
                    CadPoint.Text = ""
                    setpoint = False
                    minusy = ""
                    minusx = ""
                    CadPoint.Text = Cadpointstring + minusx + pointstringX + " ," + cadpointcoordinates
                End If

            Else
                ' Shown when the list is too short to form a loop under the thresholds above.
                CadPoint.Location = mouselocation
                CadPoint.Text = "You need at least 3 points, in order to close loop"
                errormessage = True

            End If

        End If


        ' Ctrl+Z undoes the last step, and what counts as the step depends on the current state.
        If e.KeyCode = Keys.Z And Controlispresed = True Then
            CadPoint.Text = ""

            If moveundo = True Then
                ' Undoes a drag: dragpoint2(E1) gives the polyline index and Dragpoint(E1) the
                ' point index, and Usersegmentlist(E1) holds the saved segment. EditingPoly is
                ' left at the last polyline restored.
                For E1 = 0 To Dragpoint.Count - 1
                    EditingPoly = dragpoint2(E1)
                    getEditedPoly().pointlist(Dragpoint(E1)) = Usersegmentlist(E1)
                    unHighlight()

                Next
                moveundo = False

            ElseIf arc1counter = 2 And insidewindow = True Then   ' REDO for arc

                ' In-window arc at stage 2: steps back to stage 1 and restores TempPolyline into
                ' the placeholder slot.
                arc1counter = 1
                getEditedPoly().pointlist((getEditedPoly().pointlist.Count) - 1) = TempPolyline

            ElseIf arc1counter = 2 And insidewindow = False Then
                arc1counter = 1

            ElseIf getEditedPoly().pointlist.Count > 1 And DrawLine = True And insidewindow = True Then ' REDO for Line
                ' In-window line undo: the placeholder is removed, then the last committed point
                ' is replaced by TempPolyline and becomes the new placeholder. Example: [P0, P1,
                ' ph] becomes [P0, TempPolyline].
                getEditedPoly().pointlist.RemoveAt(getEditedPoly().pointlist.Count - 1)

                getEditedPoly().pointlist((getEditedPoly().pointlist.Count) - 1) = TempPolyline

            ElseIf getEditedPoly().pointlist.Count > 0 And insidewindow = False And DrawLine = True Then
                ' Outside the window there is no placeholder, so the last committed point is
                ' removed.
                getEditedPoly().pointlist.RemoveAt((getEditedPoly().pointlist.Count) - 1)

            ElseIf DrawLine = False Then
                CadPoint.Location = mouselocation
                CadPoint.Text = "Please select segment First "

            Else

                CadPoint.Location = mouselocation
                CadPoint.Text = "There are no points to Erase"
            End If

            ' And binds tighter than Or: the stage goes back to 0 when no committed point is left
            ' (one placeholder inside the window, or an empty list outside while drawing);
            ' otherwise it is 1.
            If getEditedPoly().pointlist.Count = 1 And insidewindow = True Or getEditedPoly().pointlist.Count = 0 And DrawLine = True And insidewindow = False Then

                arc1counter = 0

            Else
                arc1counter = 1

            End If

        ElseIf e.KeyCode = Keys.E And Controlispresed = True Then
            ' deletes all strnger values on the existing ExPolUser
            If getEditedPoly().pointlist.Count > 4 Then
                ' Ctrl+E keeps only entry 0. Example: 7 entries, so = 3, trims to 4, then indexes
                ' 3, 2 and 1 are removed from the highest down so the indexes stay valid.
                Dim so As Integer = getEditedPoly().pointlist.Count - 4
                For e1 As Integer = 1 To so
                    getEditedPoly().pointlist.RemoveAt(getEditedPoly().pointlist.Count - 1)

                Next
                getEditedPoly().pointlist.RemoveAt(3)
                getEditedPoly().pointlist.RemoveAt(2)
                getEditedPoly().pointlist.RemoveAt(1)
            ElseIf getEditedPoly().pointlist.Count = 4 Then
                getEditedPoly().pointlist.RemoveAt(3)
                getEditedPoly().pointlist.RemoveAt(2)
                getEditedPoly().pointlist.RemoveAt(1)
            ElseIf getEditedPoly().pointlist.Count = 3 Then
                getEditedPoly().pointlist.RemoveAt(2)

                getEditedPoly().pointlist.RemoveAt(1)
            ElseIf getEditedPoly().pointlist.Count = 2 Then
                getEditedPoly().pointlist.RemoveAt(1)

            End If
            If insidewindow = False And getEditedPoly().pointlist.Count > 0 Then
                ' Outside the window the remaining first entry is removed as well, leaving the
                ' list empty; in the window it is kept.
                getEditedPoly().pointlist.RemoveAt(0)
            End If
        End If

    End Sub
    'CONTROLS FOR WORKING FOR INITIALIZING POINTS AND LINE.
    'TEXTBOX TO WINDOW

    ''' <summary>
    ''' Read key board input totaly
    ''' </summary>
    Public Function get_number(e As KeyEventArgs)
        ' Maps both top-row and keypad digits to a one-character string; any other key returns the
        ' "NoNumber" marker that the key handler compares against.
        If e.KeyCode = Keys.NumPad0 Or e.KeyCode = Keys.D0 Then
            Return "0"
        ElseIf e.KeyCode = Keys.NumPad1 Or e.KeyCode = Keys.D1 Then
            Return "1"
        ElseIf e.KeyCode = Keys.NumPad2 Or e.KeyCode = Keys.D2 Then
            Return "2"
        ElseIf e.KeyCode = Keys.NumPad3 Or e.KeyCode = Keys.D3 Then
            Return "3"
        ElseIf e.KeyCode = Keys.NumPad4 Or e.KeyCode = Keys.D4 Then
            Return "4"
        ElseIf e.KeyCode = Keys.NumPad5 Or e.KeyCode = Keys.D5 Then
            Return "5"
        ElseIf e.KeyCode = Keys.NumPad6 Or e.KeyCode = Keys.D6 Then
            Return "6"
        ElseIf e.KeyCode = Keys.NumPad7 Or e.KeyCode = Keys.D7 Then
            Return "7"
        ElseIf e.KeyCode = Keys.NumPad8 Or e.KeyCode = Keys.D8 Then
            Return "8"
        ElseIf e.KeyCode = Keys.NumPad9 Or e.KeyCode = Keys.D9 Then
            Return "9"
        Else
            Return "NoNumber"
        End If

    End Function


    ''' <summary>
    ''' Turn off ALL drawing buttons, highlights and drawing tools
    ''' </summary>
    Sub TurnOff()
        'turn off all buttonimages

        Button7.BackColor = System.Drawing.Color.Transparent
        ' Returns the toolbar to selection mode: the drawing buttons are disabled, the select tool
        ' is highlighted, SelectTool is set and NewPoint is disabled.
        Button4.BackColor = Color.Transparent

        Button4.Enabled = False

        Button3.BackColor = Color.Transparent
        Button15.Enabled = True

        Button3.Enabled = False
        Button2.Enabled = False
        CadPoint.Text = ""

        Cursor = Cursors.Arrow

        '''''''Turning off highlights and drawing tools
        unHighlight()

        Button3.BackgroundImage = My.Resources.Line
        ' The arc button image follows Arcsetter; any other value leaves the current image.
        If Arcsetter = "Center" Then
            Button4.BackgroundImage = My.Resources._2pointsCenter
        ElseIf Arcsetter = "3points" Then
            Button4.BackgroundImage = My.Resources._3points
        End If
        Button10.BackgroundImage = My.Resources.Ortho
        Button11.BackgroundImage = My.Resources.snap_area
        Button15.BackgroundImage = My.Resources.selecttoolselected1
        SelectTool = True
        Button15.BackColor = Color.SteelBlue
        Button11.BackColor = Color.Transparent
        Button10.BackColor = Color.Transparent

        NewPoint.Enabled = False
    End Sub

    ''' <summary>
    ''' AUTOCAD POINT LINE TEXTBOX
    ''' Initializing point line
    ''' </summary>
    Sub LinepointTextbox()
        ' Outside the window the next point's index equals the list count. In the window the
        ' placeholder is not counted. Example: three points plus a placeholder give "(x3,y3)".
        If insidewindow = False Then
            'we see count
            Dim Countpointlist As Integer = getEditedPoly().pointlist.Count

            ' Convert Integer nr to string 
            Dim Pointcounttostring As String = Countpointlist.ToString

            Cadpointstring = "Line Point:"
            cadpointcoordinates = " (" + "x" + Pointcounttostring + "," + "y" + Pointcounttostring + ")"


        ElseIf insidewindow = True Then
            Dim Countpointlist As Integer = getEditedPoly().pointlist.Count - 1

            Dim Pointcounttostring As String = Countpointlist.ToString

            Cadpointstring = "Line Point:"
            cadpointcoordinates = " (" + "x" + Pointcounttostring + "," + "y" + Pointcounttostring + ")"

        End If
    End Sub

    ''' <summary>
    ''' Initialize the Arc command by adding points
    ''' </summary>
    Sub ArcPointTextBox()

        ' Before labelling, the stage is forced to 0 when the list has no committed point: empty
        ' outside the window, or only the placeholder inside it.
        If getEditedPoly().pointlist.Count = 0 And insidewindow = False Then
            arc1counter = 0


        ElseIf getEditedPoly().pointlist.Count = 1 And insidewindow = True Then
            arc1counter = 0

        End If

        If arc1counter = 0 Then
            'first point inserted is 0
            Cadpointstring = "First Arc Point:"

            ' The first arc point is always labelled index 1.
            cadpointcoordinates = " (x" + "1" + ",y" + "1" + ")"
        ElseIf insidewindow = False And arc1counter = 1 Then

            ' Stage 1 outside the window uses the count as the end point's index.
            Dim Countpointlist As Integer = getEditedPoly().pointlist.Count

            Dim Pointcounttostring As String = Countpointlist.ToString


            Cadpointstring = "End of Arc (Point):"
            cadpointcoordinates = " (" + "x" + Pointcounttostring + "," + "y" + Pointcounttostring + ")"

        ElseIf insidewindow = True And arc1counter = 1 Then

            ' Stage 1 in the window leaves the placeholder out of the index.
            Dim Countpointlist As Integer = getEditedPoly().pointlist.Count - 1
            Dim Pointcounttostring As String = Countpointlist.ToString


            Cadpointstring = "End of Arc (Point):"
            cadpointcoordinates = " (" + "x" + Pointcounttostring + "," + "y" + Pointcounttostring + ")"


        ElseIf arc1counter = 2 And Arcsetter = "3points" Then


            ' Stage 2 wording depends on Arcsetter: an intermediate point for "3points", a centre
            ' for "Center".
            Cadpointstring = "Intermidiate Point:"
            cadpointcoordinates = " (xin,yin)"

        ElseIf arc1counter = 2 And Arcsetter = "Center" Then

            Cadpointstring = "Center of arc:"
            cadpointcoordinates = " (xc,yc)"

        End If

    End Sub

    ''' <summary>
    ''' Turn on the line (selected )
    ''' </summary>
    Public Sub TurnLineOn()

        ' Acts only while a polyline is being drawn. It resets the arc button to its unselected
        ' image for the current Arcsetter.
        If DrawLine = True Then

            If Arcsetter = "3points" Then
                Button4.BackgroundImage = My.Resources._3points
            ElseIf Arcsetter = "Center" Then
                Button4.BackgroundImage = My.Resources._2pointsCenter

            End If
            DrawingTool = "Line"
            Button3.BackgroundImage = My.Resources.line_selected
            Button3.BackColor = Color.SteelBlue
            Button4.BackColor = Color.Transparent

            LinepointTextbox()
        End If

    End Sub

    ''' <summary>
    ''' Turn on the Arc Drawing into Active drawing position
    ''' </summary>
    Public Sub TurnArcOn()

        ' Same DrawLine guard as TurnLineOn; the arc button shows its selected image.
        If DrawLine = True Then

            If Arcsetter = "3points" Then
                Button4.BackgroundImage = My.Resources._3pointsselected
            ElseIf Arcsetter = "Center" Then
                Button4.BackgroundImage = My.Resources._2pointsCentersselected

            End If
            Button3.BackgroundImage = My.Resources.Line
            DrawingTool = "Arc"

            Button4.BackColor = Color.SteelBlue
            Button3.BackColor = Color.Transparent

            ' Derives the stage with the same no-committed-point rule ArcPointTextBox uses, so
            ' switching to arc mid-polyline continues from the last point at stage 1.
            If getEditedPoly().pointlist.Count = 0 And insidewindow = False Then
                arc1counter = 0
            ElseIf getEditedPoly().pointlist.Count = 1 And insidewindow = True Then
                arc1counter = 0
            Else
                arc1counter = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Columns 3 and 4 of the row are locked together and show "N/A"; enable3rdPointCells undoes
    ''' this and writes x and y into the same cells.
    ''' </summary>
    Public Sub disable3rdPointCells(ByRef DGV As DataGridView, ByRef rowid As Integer)
        DGV.Rows(rowid).Cells(3).ReadOnly = True
        DGV.Rows(rowid).Cells(3).Value = "N/A"

        DGV.Rows(rowid).Cells(4).ReadOnly = True
        DGV.Rows(rowid).Cells(4).Value = "N/A"
    End Sub
    ''' <summary>
    ''' Makes columns 3 and 4 editable and fills them with the given coordinates.
    ''' </summary>
    Public Sub enable3rdPointCells(ByRef DGV As DataGridView, ByRef rowid As Integer, x As Double, y As Double)
        DGV.Rows(rowid).Cells(3).ReadOnly = False
        DGV.Rows(rowid).Cells(3).Value = x

        DGV.Rows(rowid).Cells(4).ReadOnly = False
        DGV.Rows(rowid).Cells(4).Value = y
    End Sub

    Private Sub LineButton_Click(sender As Object, e As EventArgs) Handles Button3.Click
        'Create a line
        setpoint = True
        TurnLineOn()

    End Sub


    ''' <summary>
    ''' Selects the exterior polyline for editing and enables the drawing tools.
    ''' </summary>
    Private Sub ExPolyButton_Click(sender As Object, e As EventArgs) Handles Button7.Click
        'TURN ON Selection for ExPolyline
        unselectimage()


        Button2.Enabled = True
        ShowLine = True

        'Make image selected
        Button15.BackgroundImage = My.Resources.selectiontool
        Button7.BackgroundImage = My.Resources.expolyedit
        Button15.BackColor = Color.Transparent
        Button15.Enabled = True
        Button14.Enabled = True
        Button2.Enabled = True


        ' EditingPoly -1 selects the exterior polyline; the closing checks in the key handler
        ' depend on this value.
        EditingPoly = -1
        ' DrawLine must be set before the tool is reapplied below, because TurnLineOn and
        ' TurnArcOn do nothing without it.
        DrawLine = True
        Button7.BackColor = Color.SteelBlue

        Button3.Enabled = True
        Button4.Enabled = True
        Button10.Enabled = True
        Button2.Enabled = True
        Button11.Enabled = True

        NewPoint.Enabled = True

        If DrawingTool = "Line" Then
            TurnLineOn()
        End If
        If DrawingTool = "Arc" Then
            TurnArcOn()
        End If


        Setx = True

        ' If the exterior loop is already closed, it is reopened so drawing can continue.
        If GenericTunTemp.ExPolUser.pointlist.Count > 2 Then
            If GenericTunTemp.ExPolUser.pointlist(0).x = GenericTunTemp.ExPolUser.pointlist(GenericTunTemp.ExPolUser.pointlist.Count - 1).x And GenericTunTemp.ExPolUser.pointlist(0).y = GenericTunTemp.ExPolUser.pointlist(GenericTunTemp.ExPolUser.pointlist.Count - 1).y And insidewindow = True Then
                ' In the window the closing entry turns back into the placeholder (TempPolyline);
                ' outside the window it is removed.
                GenericTunTemp.ExPolUser.pointlist((GenericTunTemp.ExPolUser.pointlist.Count) - 1) = TempPolyline

            ElseIf (GenericTunTemp.ExPolUser.pointlist(0).x = GenericTunTemp.ExPolUser.pointlist(GenericTunTemp.ExPolUser.pointlist.Count - 1).x And GenericTunTemp.ExPolUser.pointlist(0).y = GenericTunTemp.ExPolUser.pointlist(GenericTunTemp.ExPolUser.pointlist.Count - 1).y) And insidewindow = False Then
                GenericTunTemp.ExPolUser.pointlist.RemoveAt((GenericTunTemp.ExPolUser.pointlist.Count) - 1)

            End If
        End If

        Button8.BackColor = Color.Transparent

        ' The arc stage is recomputed for the exterior list with the same no-committed-point rule
        ' used elsewhere.
        If getEditedPoly().pointlist.Count = 0 And insidewindow = False Then
            arc1counter = 0
        ElseIf getEditedPoly().pointlist.Count = 1 And insidewindow = True Then
            arc1counter = 0

        End If

        ' All highlights are cleared first, so only the exterior polyline ends up highlighted.
        unHighlight()


        getEditedPoly().isHighlighted = True

    End Sub
End Class
End Namespace
