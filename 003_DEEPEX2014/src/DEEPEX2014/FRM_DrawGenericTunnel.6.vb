' Toolbar and button handlers for the tunnel-section drawing form. They cover closing the external
' outline, starting an internal segment, choosing the line or arc tool and its arc mode, the ortho
' and snap toggles, undo, and importing, moving, scaling and showing a background image through
' CADengine, plus hover tooltips. The handlers share form state: EditingPoly (-1 while the
' external outline GenericTunTemp.ExPolUser is drawn, otherwise an index into
' GenericTunTemp.IntPolUser), insidewindow, DrawLine, arc1counter and the point-entry fields.
' EditingPoly has to be set, as Button8_Click does, before code that works through getEditedPoly
' runs. Most handlers end by restoring those fields, toolbar colours and icons to a consistent
' state.
Imports DeepEx
Imports System.IO
Imports DeepEx.GeoJSON
Imports GMap.NET
Imports Networker
Imports Newtonsoft.Json
Imports System.Drawing.Imaging
Imports DevExpress.XtraPrinting.Native.ExportOptionsPropertiesNames
Imports Elegant.Ui
Imports System.Runtime.CompilerServices
Imports System.Text.Json
Namespace DEEPEX2014
Partial Class FRM_DrawGenericTunnel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Closes the external outline back to its first point. It has no Handles clause, so it runs
    ''' only if it is wired up elsewhere; Button2_Click has the same branches but tests the point
    ''' count before the already-closed check. In internal-segment mode the button instead ends
    ''' drawing, the same way Drawoff does.
    ''' </summary>
    Private Sub ButtonCloseLoop_Click(sender As Object, e As EventArgs)
        If EditingPoly = -1 Then ' -1 means that there is no segment selected and the form is in drawing mode 
            ' The loop counts as closed when the last point has the same x and y as the first. In
            ' that case the list is left unchanged and a message is placed at the cursor through
            ' CadPoint, with errormessage set.
            If GenericTunTemp.ExPolUser.pointlist(GenericTunTemp.ExPolUser.pointlist.Count - 1).x = GenericTunTemp.ExPolUser.pointlist(0).x And GenericTunTemp.ExPolUser.pointlist(GenericTunTemp.ExPolUser.pointlist.Count - 1).y = GenericTunTemp.ExPolUser.pointlist(0).y Then
                CadPoint.Location = mouselocation
                CadPoint.Text = "Loop already closed"
                errormessage = True
            ElseIf GenericTunTemp.ExPolUser.pointlist.Count > 3 And insidewindow = True Then
                If DrawingTool = "Line" Then
                    ' Example: [P0,P1,P2,P3,T] loses T and gains P0, giving [P0,P1,P2,P3,P0],
                    ' which later calls read as closed. DrawLine False and TurnOff end the
                    ' drawing.
                    GenericTunTemp.ExPolUser.pointlist.RemoveAt(GenericTunTemp.ExPolUser.pointlist.Count - 1)
                    GenericTunTemp.ExPolUser.pointlist.Add(GenericTunTemp.ExPolUser.pointlist(0))
                    DrawLine = False
                    TurnOff()
                ElseIf DrawingTool = "Arc" Then
                    ' In Arc mode the loop is not closed here. Instead the first point is copied
                    ' into TempPolyline2 and arc1counter is moved to 2, the stage that undo steps
                    ' back to 1, and the arc prompt is rebuilt in CadPoint.
                    TempPolyline2.x = GenericTunTemp.ExPolUser.pointlist(0).x
                    TempPolyline2.y = GenericTunTemp.ExPolUser.pointlist(0).y
                    arc1counter = 2
                    ArcPointTextBox()
                    ' Same reset of the point-entry fields that Button_newpoint and Drawoff
                    ' perform, so the next typed point starts fresh with Setx True.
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
                    CadPoint.Text = Cadpointstring + minusx + pointstringX + " ," + cadpointcoordinates
                End If
            ElseIf GenericTunTemp.ExPolUser.pointlist.Count > 2 And insidewindow = False Then
                If DrawingTool = "Line" Then
                    GenericTunTemp.ExPolUser.pointlist.Add(GenericTunTemp.ExPolUser.pointlist(0))
                    DrawLine = False
                    TurnOff()
                ElseIf DrawingTool = "Arc" Then
                    TempPolyline2.x = GenericTunTemp.ExPolUser.pointlist(0).x
                    TempPolyline2.y = GenericTunTemp.ExPolUser.pointlist(0).y
                    arc1counter = 2
                    ArcPointTextBox()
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
                    CadPoint.Text = Cadpointstring + minusx + pointstringX + " ," + cadpointcoordinates
                End If
            Else
                ' Reached with too few points, for example 2 outside the window or 3 inside it (2
                ' real plus the trailing entry).
                CadPoint.Location = mouselocation
                CadPoint.Text = "You need at least 3 points, in order to close loop"
                errormessage = True
            End If
        Else ' if there is an editing Polyline Erase all points and reset the form to ready mode
            ' Ends drawing of the internal segment: the tool is turned off, Button8 loses its
            ' highlight, and the point-entry fields are reset. The trailing entry is dropped only
            ' when the cursor is inside the window, and buttonend is set.
            If EditingPoly >= 0 Then
                TurnOff()
                Button8.BackColor = System.Drawing.Color.Transparent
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
                If insidewindow = True Then
                    getEditedPoly.pointlist.RemoveAt(getEditedPoly.pointlist.Count - 1)
                End If
                buttonend = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Selects three-point arc mode. Button4, the main arc button, takes the icon of the chosen
    ''' mode and a SteelBlue back colour. Button9 (centre mode) and Button3 (line) are shown as
    ''' unselected.
    ''' </summary>
    Private Sub ButtonArc3points_Click(sender As Object, e As EventArgs) Handles Button5.Click
        DrawingTool = "Arc"
        Arcsetter = "3points"
        Button5.BackColor = System.Drawing.Color.LightSkyBlue
        Button9.BackColor = GroupBox1.BackColor
        Button9.BackgroundImage = My.Resources._2pointsCenter
        Button5.BackgroundImage = My.Resources._3pointsselected
        Button4.BackgroundImage = My.Resources._3pointsselected
        Button3.BackgroundImage = My.Resources.line
        Button3.BackColor = Color.Transparent
        Button4.BackColor = Color.SteelBlue
        ArcPointTextBox()
    End Sub
    ''' <summary>
    ''' Selects centre-based arc mode and mirrors the three-point handler: Button9 and Button4 show
    ''' the selected centre icon, while Button5 and Button3 return to their plain look.
    ''' </summary>
    Private Sub ButtonArcCenter_Click(sender As Object, e As EventArgs) Handles Button9.Click
        DrawingTool = "Arc"
        Arcsetter = "Center"
        Button9.BackColor = System.Drawing.Color.LightSkyBlue
        Button9.BackgroundImage = My.Resources._2pointsCentersselected
        Button3.BackColor = Color.Transparent
        Button4.BackgroundImage = My.Resources._2pointsCentersselected
        Button5.BackgroundImage = My.Resources._3points
        Button3.BackgroundImage = My.Resources.line
        Button4.BackColor = System.Drawing.Color.SteelBlue
        Button5.BackColor = GroupBox1.BackColor
        ArcPointTextBox()
    End Sub
    ''' <summary>
    ''' Collapses the arc-mode drop-down panel to height 0 and resets the Button18 arrow icon.
    ''' </summary>
    Private Sub RefreshArc()
        FlowLayoutPanel1.Height = 0
        Button18.BackgroundImage = My.Resources.dropdown3
    End Sub
    ''' <summary>
    ''' Right-click on the arc button opens the mode panel (height 75) when it is closed. Left- or
    ''' right-click closes it when it is open. Any other press, such as a left-click with the panel
    ''' closed, sets setpoint and switches the arc tool on.
    ''' </summary>
    Private Sub ArcButton_Click(sender As Object, e As MouseEventArgs) Handles Button4.MouseDown
        If e.Button = MouseButtons.Right And FlowLayoutPanel1.Height = 0 Then
            FlowLayoutPanel1.Height = 75
            Button18.BackgroundImage = My.Resources.dropdownopen
        ElseIf (e.Button = MouseButtons.Right Or e.Button = MouseButtons.Left) And FlowLayoutPanel1.Height > 0 Then
            FlowLayoutPanel1.Height = 0
            Button18.BackgroundImage = My.Resources.dropdown3
        Else
            setpoint = True
            TurnArcOn()
        End If
    End Sub
    ''' <summary>
    ''' Starts or resumes an internal segment. It reuses an empty internal polyline if one exists,
    ''' otherwise it appends a new one, then highlights it, enables the drawing buttons, turns on
    ''' the current tool and selects its grid row.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        unselectimage()
        ' found stays 0 unless some internal polyline has no points yet.
        Dim found As Integer
        found = 0
        ShowLine = True
        Button2.Enabled = False
        unHighlight()
        If GenericTunTemp.IntPolUser.Count > 0 Then
            ' The loop runs to the end, so when several internal polylines are empty, the last one
            ' becomes EditingPoly.
            For i As Integer = 0 To GenericTunTemp.IntPolUser.Count - 1
                If GenericTunTemp.IntPolUser(i).pointlist.Count = 0 Then
                    found = 1
                    EditingPoly = i
                End If
            Next
        End If

        'if there is one empty polyline getedit poly goes to this number, else there is an empty polyline created. 
        If found = 0 Then
            ' Example: with 2 internal polylines and none empty, EditingPoly becomes 2 and the new
            ' polyline is named "In. Segment :3".
            EditingPoly = GenericTunTemp.IntPolUser.Count
            GenericTunTemp.IntPolUser.Add(New UserPolyline("In. Segment :" + (EditingPoly + 1).ToString))
        End If
        ' unHighlight ran earlier, so only the polyline being edited stays highlighted.
        GenericTunTemp.IntPolUser(EditingPoly).isHighlighted = True
        Button15.BackgroundImage = My.Resources.selectiontool
        Button15.Enabled = True
        Button15.BackColor = Color.Transparent
        Button14.Enabled = True
        Button7.BackColor = System.Drawing.Color.Transparent
        Button3.Enabled = True
        Button4.Enabled = True
        Button3.Enabled = True
        Button4.Enabled = True
        Button10.Enabled = True
        Button2.Enabled = True
        Button11.Enabled = True
        NewPoint.Enabled = True
        DrawLine = True
        Button8.BackColor = System.Drawing.Color.SteelBlue
        ' Turns on whichever tool was last chosen. DrawingTool keeps its value between segments.
        If DrawingTool = "Line" Then

            TurnLineOn()
        ElseIf DrawingTool = "Arc" Then
            TurnArcOn()
        End If
        ' A polyline with no real points starts a fresh arc sequence: 0 entries outside the
        ' window, or 1 (only the trailing entry) inside it.
        If getEditedPoly.pointlist.Count = 0 And insidewindow = False Then
            arc1counter = 0
        ElseIf getEditedPoly.pointlist.Count = 1 And insidewindow = True Then
            arc1counter = 0
        End If
        ' The segment grid is refreshed before the row is selected, so the row at index
        ' EditingPoly is looked up after any new polyline was added.
        TunnelSectionToFormSegs()
        TabControl1.SelectedIndex = 1
        DGV_segments.Rows(EditingPoly).Selected = True
    End Sub
    ''' <summary>
    ''' Clears the highlight flag on the external outline and on every internal polyline.
    ''' </summary>
    Sub unHighlight()
        GenericTunTemp.ExPolUser.isHighlighted = False
        If GenericTunTemp.IntPolUser.Count > 0 Then
            For i As Integer = 0 To GenericTunTemp.IntPolUser.Count - 1
                GenericTunTemp.IntPolUser(i).isHighlighted = False
            Next
        End If
    End Sub
    ''' <summary>
    ''' Toggles Ortho and swaps Button10's colour and icon to match the new state.
    ''' </summary>
    Private Sub Button10_Ortho(sender As Object, e As EventArgs) Handles Button10.Click
        If Ortho = True Then
            Button10.BackColor = System.Drawing.Color.Transparent
            Button10.BackgroundImage = My.Resources.Ortho
            Ortho = False
        Else
            Button10.BackColor = System.Drawing.Color.SteelBlue
            Button10.BackgroundImage = My.Resources.Orthoselected
            Ortho = True
        End If
    End Sub
    ''' <summary>
    ''' Toggles lockpoint with Button11's look. Its hover tip describes rounding input to multiples
    ''' of 0,25.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        If lockpoint = True Then
            Button11.BackColor = System.Drawing.Color.Transparent
            Button11.BackgroundImage = My.Resources.snap_area
            lockpoint = False
        Else
            Button11.BackgroundImage = My.Resources.snapareaselected
            Button11.BackColor = System.Drawing.Color.SteelBlue
            lockpoint = True
        End If
    End Sub
    ''' <summary>
    ''' Lets the user pick an image file, loads it into CADengine and enables the image buttons
    ''' (scale, visibility, move). It then fits and positions the image against the current view.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        OpenFileDialog1.Title = "Please select an image file."
        OpenFileDialog1.InitialDirectory = "C:\"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            imagename = OpenFileDialog1.FileName
            CADengine.loadImage(OpenFileDialog1.FileName)
            CADengine.DrawImportedImage = True
            Button13.Enabled = True
            Button16.Enabled = True
            Button20.Enabled = True
            ' Picks the smaller of the width and height ratios so the whole image fits the window.
            ' Example: a window of 800x600, scale 2 and an image of 400x600 give min(800/2/400,
            ' 600/2/600) = min(1, 0.5) = 0.5.
            CADengine.scaleImage = (Math.Min(DrawWindow.Width / CADengine.scale / CADengine.Image.Width, DrawWindow.Height / CADengine.scale / CADengine.Image.Height))
            ' Offsets the image anchor from the view centre (xc, yc) by half the window size
            ' divided by scale. With the numbers above that is xc - 200 and yc + 150.
            CADengine.xcImage = CADengine.xc - (DrawWindow.Width / 2 / CADengine.scale)
            CADengine.ycImage = CADengine.yc + (DrawWindow.Height / 2 / CADengine.scale)
        End If
    End Sub
    ''' <summary>
    ''' Close-loop handler wired to Button2. It tests the point count first, then whether the
    ''' outline is already closed, then applies the Line or Arc closing. In internal-segment mode it
    ''' ends drawing instead.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If EditingPoly = -1 Then ' -1 means that there is no segment selected and the form is in drawing mode 
            If GenericTunTemp.ExPolUser.pointlist.Count > 3 And insidewindow = True Then
                ' Closed means the last point equals the first in both x and y. The list is left
                ' as it is and a message is shown at the cursor.
                If GenericTunTemp.ExPolUser.pointlist(GenericTunTemp.ExPolUser.pointlist.Count - 1).x = GenericTunTemp.ExPolUser.pointlist(0).x And GenericTunTemp.ExPolUser.pointlist(GenericTunTemp.ExPolUser.pointlist.Count - 1).y = GenericTunTemp.ExPolUser.pointlist(0).y Then
                    CadPoint.Location = mouselocation
                    CadPoint.Text = "Loop already closed"
                    errormessage = True
                ElseIf DrawingTool = "Line" Then
                    GenericTunTemp.ExPolUser.pointlist.RemoveAt(GenericTunTemp.ExPolUser.pointlist.Count - 1)
                    GenericTunTemp.ExPolUser.pointlist.Add(GenericTunTemp.ExPolUser.pointlist(0))
                    DrawLine = False
                    TurnOff()
                ElseIf DrawingTool = "Arc" Then
                    TempPolyline2.x = GenericTunTemp.ExPolUser.pointlist(0).x
                    TempPolyline2.y = GenericTunTemp.ExPolUser.pointlist(0).y
                    arc1counter = 2
                    ArcPointTextBox()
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
                    CadPoint.Text = Cadpointstring + minusx + pointstringX + " ," + cadpointcoordinates
                End If
            ElseIf GenericTunTemp.ExPolUser.pointlist.Count > 2 And insidewindow = False Then
                If GenericTunTemp.ExPolUser.pointlist(GenericTunTemp.ExPolUser.pointlist.Count - 1).x = GenericTunTemp.ExPolUser.pointlist(0).x And GenericTunTemp.ExPolUser.pointlist(GenericTunTemp.ExPolUser.pointlist.Count - 1).y = GenericTunTemp.ExPolUser.pointlist(0).y Then
                    CadPoint.Location = mouselocation
                    CadPoint.Text = "Loop already closed"
                    errormessage = True
                ElseIf DrawingTool = "Line" Then
                    GenericTunTemp.ExPolUser.pointlist.Add(GenericTunTemp.ExPolUser.pointlist(0))
                    DrawLine = False
                    TurnOff()
                ElseIf DrawingTool = "Arc" Then
                    TempPolyline2.x = GenericTunTemp.ExPolUser.pointlist(0).x
                    TempPolyline2.y = GenericTunTemp.ExPolUser.pointlist(0).y
                    arc1counter = 2
                    ArcPointTextBox()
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
                    CadPoint.Text = Cadpointstring + minusx + pointstringX + " ," + cadpointcoordinates
                End If
            Else
                CadPoint.Location = mouselocation
                CadPoint.Text = "You need at least 3 points, in order to close loop"
                errormessage = True
            End If
        Else ' if there is an editing Polyline Erase all points and reset the form to ready mode
            If EditingPoly >= 0 Then
                TurnOff()
                Button8.BackColor = System.Drawing.Color.Transparent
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
                If insidewindow = True Then
                    getEditedPoly.pointlist.RemoveAt(getEditedPoly.pointlist.Count - 1)
                End If
                buttonend = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Undoes the last action. It restores dragged points when moveundo is set, steps an arc from
    ''' stage 2 back to 1, or removes the last placed point. At the end it recomputes arc1counter
    ''' from what is left.
    ''' </summary>
    Private Sub ButtonUndo_Click(sender As Object, e As EventArgs) Handles Button6.Click
        CadPoint.Text = ""

        If moveundo = True Then
            'this is not checked ( ie when moveundo = true main form has no arc1counter = 1.... can leave without it 

            For i As Integer = 0 To Dragpoint.Count - 1
                ' For each dragged point, EditingPoly is set from dragpoint2 before the saved
                ' point from Usersegmentlist is written back at index Dragpoint(i) through
                ' getEditedPoly.
                EditingPoly = dragpoint2(i)
                getEditedPoly.pointlist(Dragpoint(i)) = Usersegmentlist(i)
                unHighlight()

            Next

            ' Restoring a move is a single step; the next undo removes points again.
            moveundo = False
        ElseIf arc1counter = 2 And insidewindow = True Then

            ' Inside the window, the trailing entry is put back to TempPolyline when the arc stage
            ' drops from 2 to 1.
            arc1counter = 1
            getEditedPoly.pointlist(getEditedPoly.pointlist.Count - 1) = TempPolyline

        ElseIf arc1counter = 2 And insidewindow = False Then
            ' Outside the window there is no trailing entry to restore, so only the arc stage is
            ' stepped back.
            arc1counter = 1
        ElseIf getEditedPoly.pointlist.Count > 1 And DrawLine = True And insidewindow = True Then
            ' Example: [P0,P1,T] becomes [P0,T'], with the new last entry set to TempPolyline so
            ' the trailing entry continues from the remaining points.
            getEditedPoly.pointlist.RemoveAt(getEditedPoly.pointlist.Count - 1)
            getEditedPoly.pointlist(getEditedPoly.pointlist.Count - 1) = TempPolyline
        ElseIf getEditedPoly.pointlist.Count > 0 And insidewindow = False And DrawLine = True Then
            ' Outside the window the last list entry is a real point, so it is simply removed.
            getEditedPoly.pointlist.RemoveAt(getEditedPoly.pointlist.Count - 1)
        ElseIf DrawLine = False Then
            ' DrawLine False means no segment is being drawn, so there is nothing to undo on a
            ' polyline.
            CadPoint.Location = mouselocation
            CadPoint.Text = "Please select segment First "

        Else
            CadPoint.Location = mouselocation
            CadPoint.Text = "There are no points to Erase"
        End If

        ' this is true if we have erased all the ponits, or if we are drawing while mouse outside the window, and we have erased all the previous points
        'while mouse outside window, there cant be an arc1 counter = 2 
        If ((getEditedPoly.pointlist.Count = 1 And insidewindow = True) Or (getEditedPoly.pointlist.Count = 0 And DrawLine = True And insidewindow = False)) Then
            ' Example: after undo leaves [P0] with the cursor inside (only the trailing entry) or
            ' [] with it outside, the next point starts a new arc sequence. Any other state
            ' resumes at stage 1.
            arc1counter = 0
        Else
            arc1counter = 1
        End If
    End Sub

    ''' <summary>
    ''' Starts typed entry of a new point. It shows the arc or line prompt at the cursor and clears
    ''' the coordinate fields so x is entered first.
    ''' </summary>
    Private Sub Button_newpoint(sender As Object, e As EventArgs) Handles NewPoint.Click
        If DrawingTool = "Arc" Then
            ArcPointTextBox()
        Else
            LinepointTextbox()
        End If
        CadPoint.Location = mouselocation
        CadPoint.Text = Cadpointstring + "  ," + cadpointcoordinates
        dotvalueY = False
        dotvalueX = False
        Pointx = 0
        PointY = 0
        Setx = True
        Sety = False
    End Sub
    ''' <summary>
    ''' Toggles SnapPoint and Button14's colour and icon.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        If SnapPoint = True Then
            SnapPoint = False
            Button14.BackColor = System.Drawing.Color.Transparent
            Button14.BackgroundImage = My.Resources.snappoint
        Else
            Button14.BackColor = System.Drawing.Color.SteelBlue
            Button14.BackgroundImage = My.Resources.snappointselected
            SnapPoint = True
        End If
    End Sub

    ''' <summary>
    ''' Ends drawing and switches to the select tool. As in the close-loop handlers' editing branch,
    ''' the trailing entry is removed only while the cursor is inside the window, and buttonend is
    ''' set.
    ''' </summary>
    Private Sub Drawoff()

        TurnOff()
        Button8.BackColor = System.Drawing.Color.Transparent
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
        If insidewindow = True Then
            getEditedPoly.pointlist.RemoveAt(getEditedPoly.pointlist.Count - 1)
        End If
        buttonend = True
        ' Unlike the close-loop branch, this also marks Button15 as selected and sets SelectTool.
        Button15.BackColor = System.Drawing.Color.SteelBlue
        Button15.BackgroundImage = My.Resources.selecttoolselected1
        SelectTool = True

    End Sub

    ''' <summary>
    ''' Select tool button: ends any drawing through Drawoff.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click

        Drawoff()

    End Sub
    ''' <summary>
    ''' Toggles the arc-mode panel between height 75 and 0. Any height other than 75 counts as
    ''' closed here.
    ''' </summary>
    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        If FlowLayoutPanel1.Height = 75 Then
            FlowLayoutPanel1.Height = 0

            Button18.BackgroundImage = My.Resources.dropdown3
        Else
            FlowLayoutPanel1.Height = 75

            Button18.BackgroundImage = My.Resources.dropdownopen
        End If
    End Sub
    ''' <summary>
    ''' Shows or hides the side menu by setting GroupBox2's width to 463 or 0, with menu tracking
    ''' the state.
    ''' </summary>
    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        If menu = False Then
            menu = True
            GroupBox2.Width = 463
            Button19.BackColor = System.Drawing.Color.Transparent
            Button19.BackgroundImage = My.Resources.menuon
        Else
            menu = False
            GroupBox2.Width = 0
            Button19.BackColor = GroupBox4.BackColor
            Button19.BackgroundImage = My.Resources.menuoff
        End If
    End Sub
    ''' <summary>
    ''' Toggles image-move mode. Drawing is ended first, and turning move on also switches off scale
    ''' mode and its button so that only one image mode is active.
    ''' </summary>
    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        Drawoff()
        If moveimageon = True Then
            CadPoint.Text = ""
            moveimageon = False
            Cursor = Cursors.Arrow

            Button20.BackColor = System.Drawing.Color.Transparent
            Button20.BackgroundImage = My.Resources.moveimageoff
        Else
            Button20.BackColor = System.Drawing.Color.SteelBlue
            Button13.BackColor = System.Drawing.Color.Transparent
            Button13.BackgroundImage = My.Resources.scaleimageunselected
            Button20.BackgroundImage = My.Resources.moveimageselect
            CadPoint.Text = ""
            moveimageon = True
            resizeimageon = False

            Cursor = Cursors.NoMove2D
        End If
    End Sub

    ''' <summary>
    ''' Leaves both image modes (move and scale), restores the arrow cursor and resets the two image
    ''' buttons. Button8_Click calls it before a segment starts.
    ''' </summary>
    Private Sub unselectimage()

        resizeimageon = False
        Cursor = Cursors.Arrow

        Button13.BackColor = System.Drawing.Color.Transparent

        moveimageon = False
        Cursor = Cursors.Arrow
        Button20.BackColor = System.Drawing.Color.Transparent
        Button20.BackgroundImage = My.Resources.moveimageoff
        Button13.BackgroundImage = My.Resources.scaleimageunselected

    End Sub
    ''' <summary>
    ''' Toggles image-scale mode, the counterpart of Button20: drawing is ended first, and turning
    ''' scale on switches move mode off.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        Drawoff()
        If resizeimageon = True Then
            CadPoint.Text = ""
            resizeimageon = False
            Cursor = Cursors.Arrow

            Button13.BackColor = System.Drawing.Color.Transparent
            Button13.BackgroundImage = My.Resources.scaleimageunselected
        Else
            Button13.BackColor = System.Drawing.Color.SteelBlue
            Button20.BackColor = System.Drawing.Color.Transparent
            Button13.BackgroundImage = My.Resources.scaleimageselected
            Button20.BackgroundImage = My.Resources.moveimageoff
            CadPoint.Text = ""
            resizeimageon = True
            moveimageon = False
            Cursor = Cursors.SizeNWSE
        End If
    End Sub

    ''' <summary>
    ''' Toggles seeimage and Button16's look, then calls CADengine.imagesee. That call is made on
    ''' every click, whatever the new state.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        If seeimage = True Then
            seeimage = False
            Button16.BackColor = Color.Transparent
            Button16.BackgroundImage = My.Resources.imageseeun
        Else
            seeimage = True
            Button16.BackColor = Color.SteelBlue
            Button16.BackgroundImage = My.Resources.imagesee
        End If

        CADengine.imagesee()

    End Sub
    ''' <summary>
    ''' Holds the single tooltip created by the hover handlers below.
    ''' </summary>
    Private hoverTip As ToolTip
    ''' <summary>
    ''' Disposes any previous tooltip before creating a new one, so repeated hovers do not pile up
    ''' ToolTip objects.
    ''' </summary>
    Private Function NewHoverTip() As ToolTip
        If hoverTip IsNot Nothing Then hoverTip.Dispose()
        hoverTip = New ToolTip
        Return hoverTip
    End Function
    ''' <summary>
    ''' Hover tip for Button4. The text follows the current arc mode; if Arcsetter is neither
    ''' "Center" nor "3points", no text is set.
    ''' </summary>
    Private Sub RichTextBoxArc(sender As Object, e As EventArgs) Handles Button4.MouseHover

        Dim tip As ToolTip = NewHoverTip()
        tip.UseFading = False
        tip.UseAnimation = False
        tip.IsBalloon = False
        tip.ShowAlways = True
        ' The tip appears after 1 s and stays for 8 s. ReshowDelay is 999999 ms.
        tip.InitialDelay = 1000
        tip.AutoPopDelay = 8000
        tip.ReshowDelay = 999999
        If Arcsetter = "Center" Then
            tip.ToolTipTitle = "Arc  (Key=A)"
            tip.SetToolTip(Button4, "Arc, Center: create arc using 3 points (first, last, circle center) ")
        ElseIf Arcsetter = "3points" Then
            tip.ToolTipTitle = "Arc  (Key=A)"
            tip.SetToolTip(Button4, "Arc, 3 points : create arc using 3 points (first, last, point inside arc)")
        End If

    End Sub
    ''' <summary>
    ''' Hover tip for the line button, with the same timing as the other tips.
    ''' </summary>
    Private Sub RichTextBoxLine(sender As Object, e As EventArgs) Handles Button3.MouseHover

        Dim tip As ToolTip = NewHoverTip()
        tip.UseFading = False
        tip.UseAnimation = False
        tip.IsBalloon = False
        tip.ShowAlways = True
        tip.InitialDelay = 1000
        tip.AutoPopDelay = 8000
        tip.ReshowDelay = 999999
        tip.ToolTipTitle = "Line   (key=L)"
        tip.SetToolTip(Button3, "Line, 2 points: create a line using 2 points (first,last)")
    End Sub
    Private Sub RichTextBoxOrtho(sender As Object, e As EventArgs) Handles Button10.MouseHover

        Dim tip As ToolTip = NewHoverTip()
        tip.UseFading = False
        tip.UseAnimation = False
        tip.IsBalloon = False
        tip.ShowAlways = True
        tip.InitialDelay = 1000
        tip.AutoPopDelay = 8000
        tip.ReshowDelay = 999999
        tip.ToolTipTitle = "Ortho  (key=hold Shift)"
        tip.SetToolTip(Button10, "Ortho : input will be automaticaly changed to horizontial and vertical (from last point)")
    End Sub
    ''' <summary>
    ''' Hover tip for Button11, the lockpoint toggle.
    ''' </summary>
    Private Sub RichTextBoxSnap(sender As Object, e As EventArgs) Handles Button11.MouseHover
        Dim tip As ToolTip = NewHoverTip()
        tip.UseFading = False
        tip.UseAnimation = False
        tip.IsBalloon = False
        tip.ShowAlways = True
        tip.InitialDelay = 1000
        tip.AutoPopDelay = 8000
        tip.ReshowDelay = 999999
        tip.ToolTipTitle = "Snap"
        tip.SetToolTip(Button11, "Snap : input will be automaticaly rounded at multiples of 0,25")
    End Sub
    ''' <summary>
    ''' Hover tip on Button5, worded for centre mode, although Button5 is the button that selects
    ''' three-point mode.
    ''' </summary>
    Private Sub RichTextBoxArcCenter(sender As Object, e As EventArgs) Handles Button5.MouseHover

        Dim tip As ToolTip = NewHoverTip()
        tip.UseFading = False
        tip.UseAnimation = False
        tip.IsBalloon = False
        tip.ShowAlways = True
        tip.InitialDelay = 1000
        tip.AutoPopDelay = 8000
        tip.ReshowDelay = 999999
        tip.ToolTipTitle = "Arc, Center"
        tip.SetToolTip(Button5, "Arc, Center: create arc using 3 points (first, last, circle center)")
    End Sub
    ''' <summary>
    ''' Hover tip on Button9, worded for three-point mode, although Button9 selects centre mode.
    ''' </summary>
    Private Sub RichTextBoxArc3points(sender As Object, e As EventArgs) Handles Button9.MouseHover


        Dim tip As ToolTip = NewHoverTip()
        tip.UseFading = False
        tip.UseAnimation = False
        tip.IsBalloon = False
        tip.ShowAlways = True
        tip.InitialDelay = 1000
        tip.AutoPopDelay = 8000
        tip.ReshowDelay = 999999
        tip.ToolTipTitle = "Arc, 3 Points"
        tip.SetToolTip(Button9, "Arc, 3 points : create arc using 3 points (first, last, point inside arc)")

    End Sub
    ''' <summary>
    ''' Hover tip for the Button19 side-menu toggle.
    ''' </summary>
    Private Sub RichTextBox12(sender As Object, e As EventArgs) Handles Button19.MouseHover


        Dim tip As ToolTip = NewHoverTip()
        tip.UseFading = False
        tip.UseAnimation = False
        tip.IsBalloon = False
        tip.ShowAlways = True
        tip.InitialDelay = 1000
        tip.AutoPopDelay = 8000
        tip.ReshowDelay = 999999
        tip.ToolTipTitle = "Additional point settings"
        tip.SetToolTip(Button19, "Additional information for points being used")
    End Sub
    Private Sub RichTextBox2(sender As Object, e As EventArgs) Handles Button7.MouseHover


        Dim tip As ToolTip = NewHoverTip()
        tip.UseFading = False
        tip.UseAnimation = False
        tip.IsBalloon = False
        tip.ShowAlways = True
        tip.InitialDelay = 1000
        tip.AutoPopDelay = 8000
        tip.ReshowDelay = 999999
        tip.ToolTipTitle = "New External Segment"
        tip.SetToolTip(Button7, "Enable external segment : Create/edit the external lines of the tunnel design")
    End Sub
    Private Sub RichTextBox3(sender As Object, e As EventArgs) Handles Button8.MouseHover

        Dim tip As ToolTip = NewHoverTip()
        tip.UseFading = False
        tip.UseAnimation = False
        tip.IsBalloon = False
        tip.ShowAlways = True
        tip.InitialDelay = 1000
        tip.AutoPopDelay = 8000
        tip.ReshowDelay = 999999
        tip.ToolTipTitle = "New Internal Segment"
        tip.SetToolTip(Button8, "Enable new internal segment : Create the internal lines of the tunnel design")

    End Sub
    ''' <summary>
    ''' Hover tip for undo. Its text covers both point removal and the restoration of a move.
    ''' </summary>
    Private Sub RichTextBox4(sender As Object, e As EventArgs) Handles Button6.MouseHover
        Dim tip As ToolTip = NewHoverTip()
        tip.UseFading = False
        tip.UseAnimation = False
        tip.IsBalloon = False
        tip.ShowAlways = True
        tip.InitialDelay = 1000
        tip.AutoPopDelay = 8000
        tip.ReshowDelay = 999999
        tip.ToolTipTitle = "Undo"
        tip.SetToolTip(Button6, "Delete previous points, go to previous state if a point was moved")
    End Sub
    Private Sub RichTextBox5(sender As Object, e As EventArgs) Handles Button15.MouseHover

        Dim tip As ToolTip = NewHoverTip()
        tip.UseFading = False
        tip.UseAnimation = False
        tip.IsBalloon = False
        tip.ShowAlways = True
        tip.InitialDelay = 1000
        tip.AutoPopDelay = 8000
        tip.ReshowDelay = 999999
        tip.ToolTipTitle = "Select "
        tip.SetToolTip(Button15, "Select points or segment using mouse input")
    End Sub
    Private Sub RichTextBox6(sender As Object, e As EventArgs) Handles NewPoint.MouseHover
        Dim tip As ToolTip = NewHoverTip()
        tip.UseFading = False
        tip.UseAnimation = False
        tip.IsBalloon = False
        tip.ShowAlways = True
        tip.InitialDelay = 1000
        tip.AutoPopDelay = 8000
        tip.ReshowDelay = 999999
        tip.ToolTipTitle = "Add Point"
        tip.SetToolTip(NewPoint, "Add Point using key bindings")
    End Sub
    ''' <summary>
    ''' Hover tip for close loop. The text says it applies to the external segment, which matches
    ''' the handler's internal-segment branch ending drawing instead.
    ''' </summary>
    Private Sub RichTextBox7(sender As Object, e As EventArgs) Handles Button2.MouseHover

        Dim tip As ToolTip = NewHoverTip()
        tip.UseFading = False
        tip.UseAnimation = False
        tip.IsBalloon = False
        tip.ShowAlways = True
        tip.InitialDelay = 1000
        tip.AutoPopDelay = 8000
        tip.ReshowDelay = 999999
        tip.ToolTipTitle = "Close Loop"
        tip.SetToolTip(Button2, "Connect to starting point (can be used only in external segment)")

    End Sub
    Private Sub RichTextBox8(sender As Object, e As EventArgs) Handles Button12.MouseHover

        Dim tip As ToolTip = NewHoverTip()
        tip.UseFading = False
        tip.UseAnimation = False
        tip.IsBalloon = False
        tip.ShowAlways = True
        tip.InitialDelay = 1000
        tip.AutoPopDelay = 8000
        tip.ReshowDelay = 999999
        tip.ToolTipTitle = "Import Image"
        tip.SetToolTip(Button12, "Import image from drive")
    End Sub
    ''' <summary>
    ''' Hover tip for image move mode (Button20).
    ''' </summary>
    Private Sub RichTextBox9(sender As Object, e As EventArgs) Handles Button20.MouseHover

        Dim tip As ToolTip = NewHoverTip()
        tip.UseFading = False
        tip.UseAnimation = False
        tip.IsBalloon = False
        tip.ShowAlways = True
        tip.InitialDelay = 1000
        tip.AutoPopDelay = 8000
        tip.ReshowDelay = 999999
        tip.ToolTipTitle = "Image Move"
        tip.SetToolTip(Button20, "Image Move on : Drag Image to selected location (hold left mouseclick)")
    End Sub
End Class
End Namespace
