' Handles the tunnel section form's lining-edit buttons, field validation and preview drawing of
' the section selected in LST. drawCad reads the selected entry's SHAPE_TYPE and calls one of five
' draw routines. Each routine builds controlSegment polylines with segmentLining records, gives
' them to Cadwindow with a centre and scale fitted to DrawWindow, adds dimension labels and
' paints. When the required sizes are not positive, it clears the window instead. Methods share
' the list L indexed by LST.SelectedIndex, the Project3D.Linings table whose heq values offset the
' geometry, and Cadwindow.
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Public Class FRM_TunnelSec
    Inherits System.Windows.Forms.Form

    Private Sub BTN_OVALEditWall_Click(sender As Object, e As EventArgs) Handles BTN_OVALEditWall.Click

        Dim frm As FRM_liningSections
        ' Math.Max turns a combo with no selection (-1) into index 0 for the dialog. Both combos
        ' are rebuilt only after the modal dialog has closed and been disposed, so they reflect
        ' the lining sections as they are then.
        frm = New FRM_liningSections(Math.Max(0, CBX_OVALLiningWall.SelectedIndex))
        frm.ShowDialog()
        frm.Dispose()

        updateLiningSectionCombos()
        NewComboboxUpdate()
    End Sub

    Private Sub BTN_OVALEditBase_Click(sender As Object, e As EventArgs) Handles BTN_OVALEditBase.Click

        Dim frm As FRM_liningSections
        ' Same pattern as the wall button, seeded from the base combo.
        frm = New FRM_liningSections(Math.Max(0, CBX_OVALLiningBase.SelectedIndex))
        frm.ShowDialog()
        frm.Dispose()
        updateLiningSectionCombos()
        NewComboboxUpdate()
    End Sub

    Private Sub CHK_OVAL_hasbase_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_OVAL_hasbase.CheckedChanged
        GRP_ovalHorBASE.Visible = CHK_OVAL_hasbase.Checked
        ' The group's visibility always follows the checkbox. The flag is written to the list
        ' entry only when an entry is selected.
        If LST.SelectedIndex > -1 Then L(LST.SelectedIndex).HAS_hor_base = CHK_OVAL_hasbase.Checked
    End Sub

    Private Sub DrawUserDefinedTunnel(sender As Object, e As EventArgs) Handles Button1.Click

        Dim ID As Integer = LST.SelectedIndex
        ' With no selected entry there is no GenericSection to edit.
        If ID < 0 Then Return

        ' The dialog receives the selected entry's GenericSection object, and the segment grid is
        ' refilled from that same object after the dialog closes.
        Dim FRM As New FRM_DrawGenericTunnel(L(ID).GenericSection)

        FRM.ShowDialog()
        FRM.Dispose()

        usersectionToForm(L(ID).GenericSection)

        ' Keeps Cadwindow.selectedSegment in step with the grid's first selected row after the
        ' refill, or -1 when no row is selected.
        If Me.DGV_segments.SelectedRows.Count > 0 Then
            Me.Cadwindow.selectedSegment = Me.DGV_segments.SelectedRows(0).Index
        Else
            Me.Cadwindow.selectedSegment = -1
        End If

    End Sub

    ''' <summary>
    ''' Any exception cancels the event, keeping focus in the box and showing the message through
    ''' ErrorProvider1. This covers the positive-number check, the late-bound Text-to-Double
    ''' conversion, and writing to L when no entry is selected.
    ''' </summary>
    Private Sub TXT_H_Validating(ByVal sender As Object, ByVal e As CancelEventArgs)
        Try
            Call ValidatePositiveNumber(sender)
            Dim value As Double = sender.Text
            L(LST.SelectedIndex).H = value
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only after validation passed, so the error mark is cleared.
    ''' </summary>
    Private Sub TXT_H_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Same validate-then-store pattern as TXT_H, writing Permeability of the selected entry.
    ''' </summary>
    Private Sub TXT_Permeability_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TXT_Permeability.Validating
        Try
            Call ValidatePositiveNumber(sender)
            Dim value As Double = sender.Text
            L(LST.SelectedIndex).Permeability = value
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Permeability_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Permeability.Validated
        Me.ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Called on every RenderTimer tick, so the preview is redrawn repeatedly from the current
    ''' data. A SHAPE_TYPE other than the five listed leaves the window as it was.
    ''' </summary>
    Friend Sub drawCad()

        Dim I As Integer = LST.SelectedIndex

        ' Rejects both "no selection" and an index past the end of L before any L(I) access.
        If I <= -1 Or I >= L.Count Then Return
        If L(I).SHAPE_TYPE = TunnelSectionShape.GenericShape Then
            Call drawuserdefinedSection(I)
        ElseIf L(I).SHAPE_TYPE = TunnelSectionShape.circularSection Then
            Call drawCircularSection(I)
        ElseIf L(I).SHAPE_TYPE = TunnelSectionShape.boxsection Then
            Call drawBoxSection(I)
        ElseIf L(I).SHAPE_TYPE = TunnelSectionShape.horseshoeSection Then
            Call drawHorseSHoeSection(I)
        ElseIf L(I).SHAPE_TYPE = TunnelSectionShape.ovoidSection Then
            Call drawOvalSection(I)
        End If
    End Sub

    ''' <summary>
    ''' Only a generated section is drawn. Its own segment lists are handed to Cadwindow, and
    ''' CalculateScaleControlSegs receives Cadwindow's centre and scale plus the window size before
    ''' drawing. No dimensions are shown for this shape.
    ''' </summary>
    Sub drawuserdefinedSection(ByVal n)

        If L(n).GenericSection.SectionIsGenerated Then
            Me.Cadwindow.ControlableSegmentsEx = L(n).GenericSection.ControlableSegmentsEx
            Me.Cadwindow.ControlableSegmentsIn = L(n).GenericSection.ControlableSegmentsIn
            L(n).GenericSection.CalculateScaleControlSegs(Me.Cadwindow.xc, Me.Cadwindow.yc, Me.Cadwindow.scale, DrawWindow.Width, DrawWindow.Height)
            Me.Cadwindow.Dimensions.Clear()
            Using g As System.Drawing.Graphics = DrawWindow.CreateGraphics
                Me.Cadwindow.draw(DrawWindow, g)
            End Using
        Else
            Using g As System.Drawing.Graphics = DrawWindow.CreateGraphics
                g.Clear(Me.DrawWindow.BackColor)
            End Using
        End If

    End Sub


    ''' <summary>
    ''' Builds one or two concentric rings centred at the origin, one per lining, each on the
    ''' centreline of its lining thickness inside radius r.
    ''' </summary>
    Sub drawCircularSection(ByVal n)


        If L(n).r > 0 Then

            Dim SEGMENTs As New List(Of controlSegment)


            'each segments have a lining
            'initial lining segment-section
            Dim SEGMENTai As controlSegment
            Dim R As Double


            Dim NORMALseg As controlSegment
            Dim Rtot As Double
            ' 151 nodes at angles i*2π/150 for i = 0..150, so the last node repeats the first at
            ' 2π and closes the ring.
            Dim D As Integer = 150

            If L(n).HAS_INITIAL_PROP Then 'if the section is modifable by progression

                SEGMENTai = New controlSegment
                ' The initial lining's centreline lies half its heq inside r. For example, r=5 and
                ' heq=0.3 give R=4.85.
                R = L(n).r - Project3D.Linings(L(n).LiningId_Initial).heq / 2
                For I = 0 To D
                    SEGMENTai.actualsegment.n.Add(New MeshNode(I, R * Math.Cos(I * 2 * Math.PI / D), R * Math.Sin(I * 2 * Math.PI / D), 0))
                Next
                SEGMENTai.linings.Add(New segmentLining("initialLining", L(n).LiningId_Initial))
                SEGMENTs.Add(SEGMENTai)
            End If

            NORMALseg = New controlSegment
            If L(n).HAS_INITIAL_PROP Then
                ' The final lining sits inside the whole initial lining. With r=5, initial heq 0.3
                ' and final heq 0.4, Rtot = 5-0.3-0.2 = 4.5; without an initial lining, Rtot =
                ' 5-0.2 = 4.8.
                Rtot = L(n).r - Project3D.Linings(L(n).LiningId_Initial).heq - Project3D.Linings(L(n).LiningId_final).heq / 2
            Else
                Rtot = L(n).r - Project3D.Linings(L(n).LiningId_final).heq / 2
            End If

            For i = 0 To D
                NORMALseg.actualsegment.n.Add(New MeshNode(i, Rtot * Math.Cos(i * 2 * Math.PI / D), Rtot * Math.Sin(i * 2 * Math.PI / D), 0))
            Next
            NORMALseg.linings.Add(New segmentLining("FinalLining", L(n).LiningId_final))
            SEGMENTs.Add(NORMALseg)


            Me.Cadwindow.ControlableSegmentsEx = SEGMENTs
            Me.Cadwindow.ControlableSegmentsIn = New List(Of controlSegment)
            Me.Cadwindow.xc = 0
            Me.Cadwindow.yc = 0

            ' Makes the diameter 2r span 90% of the smaller window side. A 400x300 window with r=5
            ' gives 300*0.9/2/5 = 27 per unit.
            Me.Cadwindow.scale = Math.Min(DrawWindow.Width, DrawWindow.Height) * 0.9 / 2 / L(n).r


            Me.Cadwindow.Dimensions.Clear()
            'draw radius
            Me.Cadwindow.Dimensions.Add(New CadDimension(0, 0, L(n).r, 0, "R=" & L(n).r & Project3D.GeneralInfo.UnitL))

            Using g As System.Drawing.Graphics = DrawWindow.CreateGraphics
                Me.Cadwindow.draw(DrawWindow, g)
            End Using

        Else
            Using g As System.Drawing.Graphics = DrawWindow.CreateGraphics
                g.Clear(Me.DrawWindow.BackColor)
            End Using
        End If
    End Sub

    Sub drawHorseSHoeSection(ByVal n)
        ' Builds a flat base, two vertical walls and an arched roof rising r above the wall top H.
        If L(n).b > 0 And L(n).H > 0 Then

            ' Negative lining ids are raised to 0 before they index Project3D.Linings.
            If L(n).LiningId_base < 0 Then L(n).LiningId_base = 0
            If L(n).LiningId_roof < 0 Then L(n).LiningId_roof = 0
            If L(n).LiningId_wall < 0 Then L(n).LiningId_wall = 0

            Dim segments As New List(Of controlSegment)

            '----base segment of section

            Dim segment1 As New controlSegment
            ' The base line sits at y = heq_base/2, the centreline of the base lining above y=0.
            ' The walls start at that same height.
            segment1.actualsegment.n.Add(New MeshNode(0, -L(n).b / 2, Project3D.Linings(L(n).LiningId_base).heq / 2, 0))
            segment1.actualsegment.n.Add(New MeshNode(1, +L(n).b / 2, Project3D.Linings(L(n).LiningId_base).heq / 2, 0))
            segment1.linings.Add(New segmentLining("baseLine", L(n).LiningId_base))
            segments.Add(segment1)

            '---wall1 segment
            segment1 = New controlSegment

            segment1.actualsegment.n.Add(New MeshNode(0, L(n).b / 2, Project3D.Linings(L(n).LiningId_base).heq / 2, 0))
            segment1.actualsegment.n.Add(New MeshNode(1, L(n).b / 2, L(n).H, 0))
            segment1.linings.Add(New segmentLining("wall1", L(n).LiningId_wall))
            segments.Add(segment1)

            '''' wall2 segment
            segment1 = New controlSegment
            segment1.actualsegment.n.Add(New MeshNode(0, -L(n).b / 2, L(n).H, 0))
            segment1.actualsegment.n.Add(New MeshNode(1, -L(n).b / 2, Project3D.Linings(L(n).LiningId_base).heq / 2, 0))
            segment1.linings.Add(New segmentLining("wall2", L(n).LiningId_wall))
            segments.Add(segment1)

            '''' roof segment--arc

            '''' first calculate equations for the arc
            '''' ok frankly just solved it on pen and paper with some high school trig. Not exactly rocket surgery.
            '''R radius of arc
            '''' rCirc is radius of circle cross section
            Dim segment2 As New controlSegment

            ' rCirc is the arch rise measured to the roof lining centreline. The arc must pass
            ' through (±b/2, H) and the crown (0, H+rCirc).
            Dim rCirc As Double = L(n).r - Project3D.Linings(L(n).LiningId_roof).heq / 2

            Dim b As Double = L(n).b
            Dim H As Double = L(n).H
            ' Chord/rise relation for a circle. For b=8 and rCirc=2, R = 64/16 + 1 = 5 and ycenter
            ' = H-3. For b=6 and rCirc=3, R=3 and the arc is a semicircle centred at height H.
            Dim R As Double = b ^ 2 / (8 * rCirc) + rCirc / 2 'exact radius of arc
            Dim xcenter As Double = 0 'x coordinate of center of arc
            Dim ycenter As Double = H + rCirc - R 'y coordinate of center of arc
            ' angle is the half-angle of the arc from the vertical. For b=8 and rCirc=2, angle =
            ' π/2 - atan2(3, 4) ≈ 0.927, and the first point is at x = -5*sin(0.927) = -4 = -b/2.
            Dim angle As Double = Math.PI / 2 - Math.Atan2(R - rCirc, b / 2) 'defined so that pi/2 - angle is angle from y axis of arc to point where arc meets crown.
            Dim nPoints As Double = 60
            ' The parameter sweeps from π/2+angle down to π/2-angle over 61 nodes, so the roof
            ' runs from the left wall top to the right wall top.
            For i As Integer = 0 To nPoints
                Dim xchoice As Double = xcenter + R * Math.Cos(Math.PI / 2 + angle - i / nPoints * (2 * angle))
                Dim ychoice As Double = ycenter + R * Math.Sin(Math.PI / 2 + angle - i / nPoints * (2 * angle))
                ' With rCirc zero or negative the circle formula breaks down (division by zero),
                ' so each point is replaced by an evenly spaced point on a flat roof at height H.
                If rCirc <= 0 Then xchoice = -b / 2 + i / nPoints * b : ychoice = H
                segment2.actualsegment.n.Add(New MeshNode(1, xchoice, ychoice, 0))
            Next
            'back to drawing the section
            segment2.linings.Add(New segmentLining("roof", L(n).LiningId_roof))
            segments.Add(segment2)

            Me.Cadwindow.ControlableSegmentsEx = segments
            Me.Cadwindow.ControlableSegmentsIn = New List(Of controlSegment)
            Me.Cadwindow.xc = 0
            ' The view centre is half the total height H+r, and the scale fits width b and height
            ' H+r into 90% of the window.
            Me.Cadwindow.yc = (L(n).H + L(n).r) / 2
            Me.Cadwindow.scale = Math.Min(DrawWindow.Width * 0.9 / L(n).b, DrawWindow.Height * 0.9 / (L(n).H + L(n).r))

            ' Dimension coordinates are given relative to the view centre. ydrift is the wall top
            ' measured from yc. With H=4 and r=3: yc=3.5 and ydrift=0.5, so Hw spans -3.5..0.5
            ' (section y 0..4) and Hr spans 0.5..3.5 (section y 4..7).
            Dim ydrift As Double = L(n).H - (L(n).H + L(n).r) / 2


            'cad dimensions draw
            Me.Cadwindow.Dimensions.Clear()

            'draw base
            Me.Cadwindow.Dimensions.Add(New CadDimension(-L(n).b / 2, -1.03 * (L(n).H - ydrift), L(n).b / 2, -1.03 * (L(n).H - ydrift), "B=" & L(n).b & Project3D.GeneralInfo.UnitL))
            Me.Cadwindow.Dimensions.Add(New CadDimension(1.03 * L(n).b / 2, -L(n).H + ydrift, 1.03 * L(n).b / 2, ydrift, "Hw=" & L(n).H & Project3D.GeneralInfo.UnitL))
            Me.Cadwindow.Dimensions.Add(New CadDimension(0, L(n).r + ydrift, 0, ydrift, "Hr=" & L(n).r & Project3D.GeneralInfo.UnitL))

            Using g As System.Drawing.Graphics = DrawWindow.CreateGraphics
                Me.Cadwindow.draw(DrawWindow, g)
            End Using
        Else
            Using g As System.Drawing.Graphics = DrawWindow.CreateGraphics
                g.Clear(Me.DrawWindow.BackColor)
            End Using
        End If
    End Sub

    Sub drawBoxSection(ByVal n)

        ' Four straight segments: a base at heq_base/2, walls at x=±b/2, and a roof at H -
        ' heq_roof/2, each on its lining's centreline.
        If L(n).b > 0 And L(n).H > 0 Then
            Dim segments As New List(Of controlSegment)
            Dim segment1 As New controlSegment
            segment1.actualsegment.n.Add(New MeshNode(0, -L(n).b / 2, Project3D.Linings(L(n).LiningId_base).heq / 2, 0))
            segment1.actualsegment.n.Add(New MeshNode(1, L(n).b / 2, Project3D.Linings(L(n).LiningId_base).heq / 2, 0))
            segment1.linings.Add(New segmentLining("baseLine", L(n).LiningId_base))
            segments.Add(segment1)

            segment1 = New controlSegment
            segment1.actualsegment.n.Add(New MeshNode(0, L(n).b / 2, Project3D.Linings(L(n).LiningId_base).heq / 2, 0))
            segment1.actualsegment.n.Add(New MeshNode(1, L(n).b / 2, L(n).H - Project3D.Linings(L(n).LiningId_roof).heq / 2, 0))
            segment1.linings.Add(New segmentLining("wall1", L(n).LiningId_wall))
            segments.Add(segment1)

            segment1 = New controlSegment
            segment1.actualsegment.n.Add(New MeshNode(0, -L(n).b / 2, L(n).H - Project3D.Linings(L(n).LiningId_roof).heq / 2, 0))
            segment1.actualsegment.n.Add(New MeshNode(1, -L(n).b / 2, Project3D.Linings(L(n).LiningId_base).heq / 2, 0))
            segment1.linings.Add(New segmentLining("wall2", L(n).LiningId_wall))
            segments.Add(segment1)

            '---arch segment
            segment1 = New controlSegment
            segment1.actualsegment.n.Add(New MeshNode(0, L(n).b / 2, L(n).H - Project3D.Linings(L(n).LiningId_roof).heq / 2, 0))
            segment1.actualsegment.n.Add(New MeshNode(1, -L(n).b / 2, L(n).H - Project3D.Linings(L(n).LiningId_roof).heq / 2, 0))
            segment1.linings.Add(New segmentLining("roof", L(n).LiningId_roof))
            segments.Add(segment1)
            Me.Cadwindow.ControlableSegmentsEx = segments
            Me.Cadwindow.ControlableSegmentsIn = New List(Of controlSegment)
            Me.Cadwindow.xc = 0
            Me.Cadwindow.yc = L(n).H / 2
            ' The view is centred at mid-height, and the scale fits b by H into 90% of the window.
            Me.Cadwindow.scale = Math.Min(DrawWindow.Width * 0.9 / L(n).b, DrawWindow.Height * 0.9 / L(n).H)
            'cad dimensions draw
            Me.Cadwindow.Dimensions.Clear()

            'draw base
            Me.Cadwindow.Dimensions.Add(New CadDimension(-L(n).b / 2, -1.03 * (L(n).H / 2), +L(n).b / 2, -1.03 * (L(n).H / 2), "B=" & L(n).b & Project3D.GeneralInfo.UnitL))
            ' Dimensions are placed relative to the view centre at H/2: the width 3% below the
            ' base, the height 3% right of the right wall.
            Me.Cadwindow.Dimensions.Add(New CadDimension(1.03 * L(n).b / 2, -L(n).H / 2, 1.03 * L(n).b / 2, L(n).H / 2, "H=" & L(n).H & Project3D.GeneralInfo.UnitL))
            Using g As System.Drawing.Graphics = DrawWindow.CreateGraphics
                Me.Cadwindow.draw(DrawWindow, g)
            End Using
        Else
            Using g As System.Drawing.Graphics = DrawWindow.CreateGraphics
                g.Clear(Me.DrawWindow.BackColor)
            End Using
        End If
    End Sub

    Sub drawOvalSection(ByVal n)
        ' Draws one closed ellipse with semi-axes rH (horizontal) and rV (vertical). No lining
        ' thickness offset is applied.
        If L(n).rH > 0 And L(n).rV > 0 Then
            Dim segments As New List(Of controlSegment)

            'number of control points
            Dim D As Integer = 150
            Dim R As Double
            Dim c As New controlSegment

            For i = 0 To D
                ' Polar radius of an ellipse. At θ=0 it reduces to rH*rV/rV = rH, and at θ=π/2 to
                ' rV. Nodes are spaced equally in angle, not in arc length.
                R = L(n).rH * L(n).rV / Math.Sqrt((L(n).rV * Math.Cos(i * 2 * Math.PI / D)) ^ 2 + (L(n).rH * Math.Sin(i * 2 * Math.PI / D)) ^ 2)
                c.actualsegment.n.Add(New MeshNode(i, R * Math.Cos(i * 2 * Math.PI / D), R * Math.Sin(i * 2 * Math.PI / D), 0))
            Next
            c.linings.Add(New segmentLining("wall lining", L(n).LiningId_wall))
            segments.Add(c)

            Me.Cadwindow.ControlableSegmentsEx = segments
            Me.Cadwindow.ControlableSegmentsIn = New List(Of controlSegment)
            Me.Cadwindow.xc = 0
            Me.Cadwindow.yc = 0

            ' Scales by the larger semi-axis so the whole ellipse fits within 90% of the smaller
            ' window side.
            Me.Cadwindow.scale = Math.Min(DrawWindow.Width, DrawWindow.Height) * 0.9 / 2 / Math.Max(L(n).rH, L(n).rV)


            Me.Cadwindow.Dimensions.Clear()
            'draw radius
            Me.Cadwindow.Dimensions.Add(New CadDimension(0, 0, L(n).rH, 0, "rH=" & L(n).rH & Project3D.GeneralInfo.UnitL))
            Me.Cadwindow.Dimensions.Add(New CadDimension(0, 0, 0, L(n).rV, "rV=" & L(n).rV & Project3D.GeneralInfo.UnitL))

            Using g As System.Drawing.Graphics = DrawWindow.CreateGraphics
                Me.Cadwindow.draw(DrawWindow, g)
            End Using
        Else
            Using g As System.Drawing.Graphics = DrawWindow.CreateGraphics
                g.Clear(Me.DrawWindow.BackColor)
            End Using
        End If
    End Sub


    Private Sub RenderTimer_Tick(sender As Object, e As EventArgs) Handles RenderTimer.Tick
        ' Periodic redraw, so the preview follows edits without explicit repaint calls.
        drawCad()
    End Sub

    ''' <summary>
    ''' Rows list the outer (Ex) segments first, then the inner (In) segments, with numbering
    ''' continued. With 3 outer and 2 inner segments, rows are 1..5 and rows 4 and 5 are inner.
    ''' TunnelSectionToFormLining relies on this row order.
    ''' </summary>
    Friend Sub usersectionToForm(ByVal section As genericTunnelSection)
        Me.DGV_segments.Rows.Clear()

        Dim n As Integer
        For i = 0 To section.ControlableSegmentsEx.Count - 1
            Me.DGV_segments.Rows.Add({CStr(i + 1), "segment" & i + 1})
        Next

        n = section.ControlableSegmentsEx.Count
        For i = 0 To section.ControlableSegmentsIn.Count - 1
            Me.DGV_segments.Rows.Add({CStr(i + 1 + n), "segment" & i + 1 + n})
        Next
    End Sub

    ''' <summary>
    ''' Raised on selection change. With no selected row the lining group is disabled. Otherwise the
    ''' lining grid is filled for the first selected row.
    ''' </summary>
    Private Sub DGV_Segments_CellContentClick(sender As Object, e As EventArgs) Handles DGV_segments.SelectionChanged
        If Me.DGV_segments.SelectedRows.Count < 1 Then
            Me.GRPB_segmentLining.Enabled = False
            Exit Sub
        End If

        Dim id As Integer = Me.DGV_segments.SelectedRows(0).Index

        Me.TunnelSectionToFormLining(id)
        Me.GRPB_segmentLining.Enabled = True
    End Sub

    ''' <summary>
    ''' Maps a grid row index back to its segment. An index below the outer count reads
    ''' ControlableSegmentsEx(id). Otherwise it reads ControlableSegmentsIn(id - p), so with p=3,
    ''' id=4 gives inner segment 1. Only generated GenericShape sections fill rows; other shapes
    ''' leave the grid empty.
    ''' </summary>
    Public Sub TunnelSectionToFormLining(ByRef id As Integer)


        ' fire_linings stays False for the whole clear-and-refill of DGV_linings and is restored
        ' only at the end.
        fire_linings = False

        Dim n As Integer = Me.LST.SelectedIndex
        Me.DGV_linings.Rows.Clear()

        If n > -1 And n < L.Count Then
            If L(n).SHAPE_TYPE = TunnelSectionShape.GenericShape Then

                If L(n).GenericSection.SectionIsGenerated Then
                    If id < L(n).GenericSection.ControlableSegmentsEx.Count Then
                        For k = 0 To L(n).GenericSection.ControlableSegmentsEx(id).linings.Count - 1
                            Dim LIN As segmentLining = L(n).GenericSection.ControlableSegmentsEx(id).linings(k)
                            ' Each row shows the lining name, the DGV_USER_SECTION item at the
                            ' lining's SectionId as text, and an "edit" cell.
                            Me.DGV_linings.Rows.Add({LIN.name, CStr(Me.DGV_USER_SECTION.Items(LIN.SectionId)), "edit"})
                        Next
                    Else
                        Dim p = L(n).GenericSection.ControlableSegmentsEx.Count
                        For k = 0 To L(n).GenericSection.ControlableSegmentsIn(id - p).linings.Count - 1
                            Dim LIN As segmentLining = L(n).GenericSection.ControlableSegmentsIn(id - p).linings(k)
                            Me.DGV_linings.Rows.Add({LIN.name, CStr(Me.DGV_USER_SECTION.Items(LIN.SectionId)), "edit"})
                        Next
                    End If
                End If

            End If
        End If

        fire_linings = True

    End Sub

End Class
End Namespace
