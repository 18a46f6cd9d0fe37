' Drives the tunnel-section editing form: two grids of external and internal polyline points and a
' drawing window that edits the same geometry with the mouse. A grid edit or a "line"/"arc" choice
' in column 2 rebuilds the section from the form and hands the polylines to CADengine. A timer
' then repaints the window through CADengine. Mouse down picks vertices, an image move/resize or a
' middle-button pan anchor. Mouse move converts pixels to model coordinates, applies grid lock,
' ortho and snapping, and updates the rubber-band point or the dragged vertices. Mouse up ends
' these modes, and enter/leave add and remove the rubber-band point while drawing.
Namespace DEEPEX2014
Partial Friend Class FRM_DrawGenericTunnel
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Column 2 holds the segment type. The editing control can be reused across cells, so the
    ''' handler is removed before it is added again; this keeps exactly one subscription and stops
    ''' the commit logic running several times.
    ''' </summary>
    Private Sub DGV_externalR_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DGV_externalR.EditingControlShowing

        If DGV_externalR.CurrentCell.ColumnIndex = 2 Then

            Dim cmb As ComboBox = CType(e.Control, ComboBox)

            If cmb IsNot Nothing Then
                RemoveHandler cmb.SelectionChangeCommitted, AddressOf DGV_externalR_ComboBox_SelectionchangeCommitted
                AddHandler cmb.SelectionChangeCommitted, AddressOf DGV_externalR_ComboBox_SelectionchangeCommitted

            End If
        End If

    End Sub
    Private Sub DGV_externalR_ComboBox_SelectionchangeCommitted(sender As Object, e As EventArgs)
        Dim combo As ComboBox = CType(sender, ComboBox)

        ' The row and column come from the grid's current cell, not from the combo box that raised
        ' the event.
        Dim row As Integer = DGV_externalR.CurrentCell.RowIndex
        Dim column As Integer = DGV_externalR.CurrentCell.ColumnIndex

        If (row >= 0 And column = 2) Then
            If combo.SelectedItem = "arc" Then
                ' An arc needs the previous row as its start point, so on the first row the choice
                ' is switched back to "line".
                If row > 0 Then
                    Dim xtemp As Double
                    Dim ytemp As Double

                    ' Multiplying by 1 turns the cell objects into numbers before they are added.
                    ' The third point is the x midpoint and 1.3 times the y midpoint: with a
                    ' previous point (0,0) and a current point (4,2), it becomes (2, 1.3).
                    xtemp = (1 * DGV_externalR.Rows(row - 1).Cells(0).Value + 1 * DGV_externalR.Rows(row).Cells(0).Value) / 2
                    ytemp = (1.3 * (1 * DGV_externalR.Rows(row - 1).Cells(1).Value + 1 * DGV_externalR.Rows(row).Cells(1).Value)) / 2

                    enable3rdPointCells(DGV_externalR, row, xtemp, ytemp)
                    DGV_externalR.Rows.Item(row).Cells(2).Value = "arc"
                Else
                    combo.SelectedItem = "line"
                End If
            ElseIf combo.SelectedItem = "line" Then
                disable3rdPointCells(DGV_externalR, row)
                DGV_externalR.Rows.Item(row).Cells(2).Value = "line"
            End If
        End If
        ' The section is rebuilt from the grids and the new polylines are handed to the drawing
        ' engine, so the window shows the change at once.
        FormToTunnelSectionEx()
        updateCadWindow()
    End Sub

    ''' <summary>
    ''' Despite its name, this handles CellValidated. enableDGVexternal is turned off while the grid
    ''' is refilled from the section (see the mouse-enter handler), so that refill does not trigger
    ''' another rebuild.
    ''' </summary>
    Private Sub DGV_externalR_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_externalR.CellValidated
        If enableDGVexternal Then


            ' Line rows check only the x and y columns. Arc rows check every column except column
            ' 2, the type combo, which also covers the third-point columns.
            If DGV_externalR.Rows(e.RowIndex).Cells(2).Value = "line" Then
                If e.ColumnIndex = 0 Or e.ColumnIndex = 1 Then
                    validateCoordinate(DGV_externalR, e.RowIndex, e.ColumnIndex)
                End If
            ElseIf DGV_externalR.Rows(e.RowIndex).Cells(2).Value = "arc" Then
                If e.ColumnIndex = 2 Then
                Else
                    validateCoordinate(DGV_externalR, e.RowIndex, e.ColumnIndex)
                End If
            End If


            FormToTunnelSectionEx()
            updateCadWindow()
        End If
    End Sub
    Private Sub DGV_internalR_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DGV_internalR.EditingControlShowing

        If DGV_internalR.CurrentCell.ColumnIndex = 2 Then

            Dim cmb As ComboBox = CType(e.Control, ComboBox)

            If cmb IsNot Nothing Then
                RemoveHandler cmb.SelectionChangeCommitted, AddressOf DGV_internalR_ComboBox_SelectionchangeCommitted
                AddHandler cmb.SelectionChangeCommitted, AddressOf DGV_internalR_ComboBox_SelectionchangeCommitted

            End If
        End If

    End Sub

    ''' <summary>
    ''' Same midpoint rule as the external grid, but this handler neither writes the type into the
    ''' cell nor rebuilds the section.
    ''' </summary>
    Private Sub DGV_internalR_ComboBox_SelectionchangeCommitted(sender As Object, e As EventArgs)
        Dim combo As ComboBox = CType(sender, ComboBox)

        Dim row As Integer = DGV_internalR.CurrentCell.RowIndex
        Dim column As Integer = DGV_internalR.CurrentCell.ColumnIndex

        If (row >= 0 And column = 2) Then
            If combo.SelectedItem = "arc" Then
                If row > 0 Then
                    Dim xtemp As Double
                    Dim ytemp As Double
                    xtemp = (DGV_internalR.Rows(row - 1).Cells(0).Value * 1 + 1 * DGV_internalR.Rows(row).Cells(0).Value) / 2
                    ytemp = (1.3 * (DGV_internalR.Rows(row - 1).Cells(1).Value * 1 + 1 * DGV_internalR.Rows(row).Cells(1).Value)) / 2
                    enable3rdPointCells(DGV_internalR, row, xtemp, ytemp)


                Else
                    combo.SelectedItem = "line"
                End If
            ElseIf combo.SelectedItem = "line" Then
                disable3rdPointCells(DGV_internalR, row)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Both flags must be on. The internal polyline to rebuild is the one whose row is first in
    ''' DGV_segments' selection, so a segment row must be selected.
    ''' </summary>
    Private Sub DGV_internalR_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_internalR.CellValidated
        If enableDGVinternal Then
            If fire_internalR Then
                If DGV_internalR.Rows(e.RowIndex).Cells(2).Value = "line" Then
                    If e.ColumnIndex = 0 Or e.ColumnIndex = 1 Then
                        validateCoordinate(DGV_internalR, e.RowIndex, e.ColumnIndex)
                    End If
                ElseIf DGV_internalR.Rows(e.RowIndex).Cells(2).Value = "arc" Then
                    If e.ColumnIndex = 2 Then
                    Else
                        validateCoordinate(DGV_internalR, e.RowIndex, e.ColumnIndex)
                    End If
                End If
                Dim selectedInternalPol = DGV_segments.SelectedRows(0).Index
                FormToTunnelSectionInt(selectedInternalPol)
                updateCadWindow()
            End If
        End If
    End Sub
    ''' <summary>
    ''' A non-numeric entry triggers a message and the cell is reset to 0, so the later rebuild
    ''' always reads a number.
    ''' </summary>
    Sub validateCoordinate(ByVal dgv As DataGridView, ByVal row As Int32, ByVal column As Int32)
        If IsNumeric(dgv.Rows.Item(row).Cells(column).Value) Then

        Else
            MsgBox("A numeric value is required", vbCritical)
            dgv.Rows.Item(row).Cells(column).Value = 0
        End If
    End Sub
    ''' <summary>
    ''' Hands the current external and internal polylines of GenericTunTemp to the engine, which
    ''' draws from them on the next paint.
    ''' </summary>
    Sub updateCadWindow()
        CADengine.extline = GenericTunTemp.ExPolUser
        CADengine.intlines = GenericTunTemp.IntPolUser
    End Sub

    ''' <summary>
    ''' Each tick invalidates the window, so the Paint handler redraws the scene at the timer's
    ''' rate.
    ''' </summary>
    Private Sub Timer_Tick() Handles FPStimer.Tick
        DrawWindow.Invalidate()
    End Sub

    Private Sub DrawWindow_Paint(sender As Object, e As PaintEventArgs) Handles DrawWindow.Paint
        CADengine.draw(DrawWindow, e.Graphics)
    End Sub

    Private Sub glcontrol1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DrawWindow.MouseWheel
        ' Zoom is passed the window centre, the cursor position and the wheel delta, so the engine
        ' can zoom relative to the cursor.
        CADengine.zoominout(DrawWindow.Width / 2, DrawWindow.Height / 2, e.X, e.Y, e.Delta)
    End Sub


    ''' <summary>
    ''' While drawing, a placeholder point is appended; mouse move keeps overwriting it with the
    ''' cursor position, and mouse leave removes it again. The external grid is refilled with its
    ''' validation handler turned off, so the refill does not rebuild the section.
    ''' </summary>
    Private Sub glcontrol1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DrawWindow.MouseEnter
        RefreshArc()
        insidewindow = True
        If DrawLine = True Then
            getEditedPoly.pointlist.Add(New userSegment(0, 0))
            ShowLine = True
            Gotin = True
        End If
        enableDGVexternal = False
        TunnelSectionToFormEx(False)
        enableDGVexternal = True
        DrawWindow.Focus()
    End Sub

    Private Sub glcontrol1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DrawWindow.MouseMove

        ' Pixel to model: x = (px - width/2)/scale + xc, and y is flipped because screen y grows
        ' downward. With width 800, px 500, scale 10 and xc 0, x = 10. Both values are rounded to
        ' two decimals.
        Dim x As Double = Math.Round((e.X - DrawWindow.Width / 2) / CADengine.scale + CADengine.xc, 2)
        Dim y As Double = Math.Round(-(e.Y - DrawWindow.Height / 2) / CADengine.scale + CADengine.yc, 2)

        FindExclusion()
        DrawWindow.Focus()

        If moveInsideDrawWindow = False Then
            If lockpoint = True Then
                ' Grid lock floors to the quarter unit below: 3.68 gives 3 + floor(68/25)*0.25 =
                ' 3.5, and -1.3 gives -2 + floor(2.8)*0.25 = -1.5.
                x = Math.Floor(x) + Math.Floor((x - Math.Floor(x)) * 100 / 25) * 0.25
                y = Math.Floor(y) + Math.Floor((y - Math.Floor(y)) * 100 / 25) * 0.25
            End If

            ' Ortho compares against the second-to-last point because the last one is the
            ' rubber-band point. It keeps the axis with the larger offset: if dx > dy the segment
            ' becomes horizontal.
            If Ortho = True And getEditedPoly.pointlist.Count > 1 Then
                If Math.Abs(x - getEditedPoly.pointlist(getEditedPoly.pointlist.Count - 2).x) > Math.Abs(y - getEditedPoly.pointlist(getEditedPoly.pointlist.Count - 2).y) Then
                    y = getEditedPoly.pointlist(getEditedPoly.pointlist.Count - 2).y
                Else
                    x = getEditedPoly.pointlist(getEditedPoly.pointlist.Count - 2).x
                End If
            End If
            ' Every vertex within the exclusion distance overwrites x and y, so the last match
            ' found wins. The external polyline is snapped to only when EditingPoly is not -1, and
            ' an internal polyline only when it is not the one being edited.
            If SnapPoint = True Then
                If GenericTunTemp.ExPolUser.pointlist.Count > 1 Then
                    For i = 0 To GenericTunTemp.ExPolUser.pointlist.Count - 1
                        If Math.Sqrt((GenericTunTemp.ExPolUser.pointlist(i).x - x) ^ 2 + (GenericTunTemp.ExPolUser.pointlist(i).y - y) ^ 2) < exclusion And EditingPoly > -1 Then
                            x = GenericTunTemp.ExPolUser.pointlist(i).x
                            y = GenericTunTemp.ExPolUser.pointlist(i).y
                        End If
                    Next
                End If
                For j = 0 To GenericTunTemp.IntPolUser.Count - 1
                    For i = 0 To GenericTunTemp.IntPolUser(j).pointlist.Count - 1
                        If Math.Sqrt((GenericTunTemp.IntPolUser(j).pointlist(i).x - x) ^ 2 + (GenericTunTemp.IntPolUser(j).pointlist(i).y - y) ^ 2) < exclusion And EditingPoly <> j Then
                            x = GenericTunTemp.IntPolUser(j).pointlist(i).x
                            y = GenericTunTemp.IntPolUser(j).pointlist(i).y
                        End If
                    Next
                Next
            End If
            mouselocation.X = e.X
            mouselocation.Y = e.Y
            cadx.Text = "x:" & x
            cady.Text = "y:" & y


            TempPolyline = New userSegment(x, y)
            ' And binds tighter than Or, so this means Line, or Arc with no arc point placed yet
            ' (arc1counter = 0).
            If DrawingTool = "Line" Or DrawingTool = "Arc" And arc1counter = 0 Then
                If getEditedPoly.pointlist.Count > 0 Then
                    If ShowLine = True And DrawLine = True Then
                        ' The last point is replaced only when the cursor has moved, so a still
                        ' mouse changes nothing.
                        If TempPolyline.x <> getEditedPoly.pointlist(getEditedPoly.pointlist.Count - 1).x Or TempPolyline.y <> getEditedPoly.pointlist(getEditedPoly.pointlist.Count - 1).y Then
                            getEditedPoly.pointlist(getEditedPoly.pointlist.Count - 1) = TempPolyline
                            Me.Cursor = Cursors.Cross
                            DrawWindow.Focus()
                        End If
                    End If
                End If
            ElseIf DrawingTool = "Arc" Then
                ' With one arc point placed, the cursor drives a plain point. With two placed, the
                ' last entry becomes an arc built from TempPolyline2, the cursor and Arcsetter, as
                ' long as the two differ.
                If ShowLine = True And DrawLine = True And arc1counter = 1 Then
                    getEditedPoly.pointlist(getEditedPoly.pointlist.Count - 1) = TempPolyline
                    Me.Cursor = Cursors.Cross
                    DrawWindow.Focus()
                ElseIf ShowLine = True And DrawLine = True And arc1counter = 2 _
               And (TempPolyline2.x <> TempPolyline.x Or TempPolyline2.y <> TempPolyline.y) Then
                    Dim TEMPARC = New userSegment(TempPolyline2.x, TempPolyline2.y, TempPolyline.x, TempPolyline.y, Arcsetter)
                    getEditedPoly.pointlist(getEditedPoly.pointlist.Count - 1) = TEMPARC
                End If
            End If

            If moveimageon = True And imagemove = True And DrawLine = False Then
                CADengine.moveimage(x - xclick, y - yclick)
            ElseIf resizeimageon = True And imagemove = True And DrawLine = False Then
                CADengine.imagechangescale(x, y)
            ElseIf Dragpoint.Count > 0 And DrawLine = False And dragpoint3 = True Then
                For indx = 0 To Dragpoint.Count - 1
                    EditingPoly = dragpoint2(indx)
                    Dim outputParameters As New List(Of Double)
                    outputParameters = CType(getEditedPoly.pointlist(Dragpoint.Item(indx)).GetVals(), List(Of Double))
                    If outputParameters(0) = 0 Then
                        getEditedPoly.pointlist(Dragpoint.Item(indx)) = New userSegment(x, y)
                    ElseIf outputParameters(0) = 1 Then
                        getEditedPoly.pointlist(Dragpoint.Item(indx)) = New userSegment(x, y, outputParameters(1), outputParameters(2), "3points")
                    ElseIf outputParameters(0) = 2 Then
                        getEditedPoly.pointlist(Dragpoint.Item(indx)) = New userSegment(x, y, outputParameters(1), outputParameters(2), "Center")
                    End If
                    unHighlight()
                Next
                moveundo = True
            End If

        Else
            ' While panning, the view moves by the offset between the middle-button anchor and the
            ' cursor.
            CADengine.move(-(x - moveInsideDrawWindowXY(0)), -(y - moveInsideDrawWindowXY(1)))
        End If

    End Sub
    ''' <summary>
    ''' This undoes the point added on mouse enter; enter and leave must stay paired or a stray
    ''' point remains in the polyline.
    ''' </summary>
    Private Sub glcontrol1_Mouseleave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DrawWindow.MouseLeave
        insidewindow = False
        cadx.Text = "x:"
        cady.Text = "y:"

        If DrawLine = True Then
            ShowLine = False
            getEditedPoly.pointlist.RemoveAt(getEditedPoly.pointlist.Count - 1)
            Gotin = False
            Me.Cursor = Cursors.Arrow
        End If
    End Sub
    ''' <summary>
    ''' Releasing the left button ends an image move/resize or a vertex drag; the picked lists are
    ''' kept, but dragpoint3 stops mouse move from using them. Releasing the middle button ends
    ''' panning.
    ''' </summary>
    Private Sub DrawWindow_DragPointsUp(sender As Object, e As MouseEventArgs) Handles DrawWindow.MouseUp


        If e.Button = Windows.Forms.MouseButtons.Left And (moveimageon = True Or resizeimageon = True) Then
            imagemove = False

        ElseIf e.Button = MouseButtons.Left And Dragpoint.Count > 0 Then
            dragpoint3 = False
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            moveInsideDrawWindow = False
        End If
    End Sub

    ''' <summary>
    ''' The pan anchor list gets its two entries only on the first press; later middle clicks
    ''' overwrite them in place.
    ''' </summary>
    Private Sub DrawWindow_DragPoints(sender As Object, e As MouseEventArgs) Handles DrawWindow.MouseDown
        FindExclusion()
        Dim x As Double = Math.Round((e.X - DrawWindow.Width / 2) / CADengine.scale + CADengine.xc, 2)
        Dim y As Double = Math.Round(-(e.Y - DrawWindow.Height / 2) / CADengine.scale + CADengine.yc, 2)
        If moveInsideDrawWindowXY.Count = 0 Then
            moveInsideDrawWindowXY.Add(x)
            moveInsideDrawWindowXY.Add(y)
        End If

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If moveimageon = True Then
                ' The click point is stored so mouse move can pass the offset from it to
                ' moveimage.
                CADengine.setcenter()
                xclick = x
                yclick = y
                imagemove = True
            ElseIf resizeimageon = True Then
                CADengine.calculatedistance(x, y)
                CADengine.getscaleimage()
                CADengine.DrawImportedImage = True
                imagemove = True

            Else
                ' Every vertex within the exclusion distance is picked across all polylines, so
                ' vertices that coincide move together. dragpointPointCounter counts the polylines
                ' with at least one hit: a hit on the external polyline and on internals 0 and 2
                ' gives 3, because each internal polyline adds at most 1.
                Dragpoint = New List(Of Int32)
                dragpoint2 = New List(Of Int32)
                Usersegmentlist = New List(Of userSegment)
                dragpoint3 = True
                dragpointPointCounter = 0
                dragpointPointCounter2 = 0
                If GenericTunTemp.ExPolUser.pointlist.Count > 1 Then
                    For i = 0 To GenericTunTemp.ExPolUser.pointlist.Count - 1
                        If Math.Sqrt((x - GenericTunTemp.ExPolUser.pointlist(i).x) ^ 2 + (y - GenericTunTemp.ExPolUser.pointlist(i).y) ^ 2) < exclusion Then
                            Dragpoint.Add(i)
                            dragpoint2.Add(-1)
                            Usersegmentlist.Add(GenericTunTemp.ExPolUser.pointlist(i))
                            If dragpointPointCounter = 0 Then
                                dragpointPointCounter += 1
                            End If
                        End If
                    Next
                End If
                For j = 0 To GenericTunTemp.IntPolUser.Count - 1
                    dragpointPointCounter2 = dragpointPointCounter
                    For i = 0 To GenericTunTemp.IntPolUser(j).pointlist.Count - 1
                        If Math.Sqrt((x - GenericTunTemp.IntPolUser(j).pointlist(i).x) ^ 2 + (y - GenericTunTemp.IntPolUser(j).pointlist(i).y) ^ 2) < exclusion Then
                            Dragpoint.Add(i)
                            dragpoint2.Add(j)
                            Usersegmentlist.Add(GenericTunTemp.IntPolUser(j).pointlist(i))
                            If dragpointPointCounter2 = dragpointPointCounter Then
                                dragpointPointCounter += 1
                            End If

                        End If
                    Next
                Next
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            moveInsideDrawWindow = True
            moveInsideDrawWindowXY(0) = x
            moveInsideDrawWindowXY(1) = y
        End If
    End Sub
End Class
End Namespace
