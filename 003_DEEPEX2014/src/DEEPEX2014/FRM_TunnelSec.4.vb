' Edits the cross-sections of a tunnel: it keeps the lining grid, the segment grid and the
' tunnel-filler controls in step with the section selected in LST, which indexes the section list
' L. FormToLinings and the lining-combo handler write lining rows into the selected segment of a
' generated generic section (SHAPE_TYPE 4). In that section, row indexes first cover
' ControlableSegmentsEx and then continue into ControlableSegmentsIn. updategenericsection
' rebuilds the generic geometry of a circular, rectangular, horseshoe or oval section and then
' loads its filler settings into the controls. The Click and SelectionChangeCommitted handlers
' write control values back to the model, while CheckedChanged and SelectedIndexChanged only show
' or hide panels.
Imports MathNet.Numerics.LinearAlgebra
Imports netDxf
Imports DEEPEX2014.DEEPEX
Imports ZedGraph
Imports Elegant.Ui
Imports DeepExCloud
Imports RibbonThemesDemo.Main
Imports DEEPEX2014.MOD_WebGraphics
Imports System.Text.Json
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils.Menu
Imports MathNet.Numerics
Imports DevExpress.Utils.Drawing
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.Utils
Imports DeepEx2
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors


Namespace DEEPEX2014
Partial Public Class FRM_TunnelSec
    Inherits System.Windows.Forms.Form

    Private Sub DGV_segments_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_segments.SelectionChanged

        ' A row index of 0 or more is passed to Cadwindow as the selected segment, and -1 means no
        ' segment is selected.
        If DGV_segments.SelectedRows.Count > 0 Then
            Cadwindow.selectedSegment = DGV_segments.SelectedRows(0).Index
        Else
            Cadwindow.selectedSegment = -1
        End If

    End Sub

    ''' <summary>
    ''' Needs a selected segment row and at least one lining section in DGV_USER_SECTION. The new
    ''' row defaults to the first section, and its name counts on from the current row total, so
    ''' three rows give "Lining4".
    ''' </summary>
    Private Sub BTN_SEG_add_Click(sender As Object, e As EventArgs) Handles BTN_SEG_add.Click
        DGV_linings.Rows.Add({"Lining" + CStr(DGV_linings.Rows.Count + 1), CStr(DGV_USER_SECTION.Items(0)), "edit"})
        ' Rebuilds the segment's whole lining list from the grid, so the new row reaches the
        ' model.
        FormToLinings(DGV_segments.SelectedRows(0).Index)
    End Sub

    Private Sub BTN_SEG_delete_Click(sender As Object, e As EventArgs) Handles BTN_SEG_delete.Click
        ' Removes the row of each selected cell, then rebuilds the selected segment's linings from
        ' the rows that remain.
        For Each dat In DGV_linings.SelectedCells
            If dat.Selected Then
                DGV_linings.Rows.RemoveAt(dat.RowIndex)

            End If
        Next
        FormToLinings(DGV_segments.SelectedRows(0).Index)
    End Sub

    ''' <summary>
    ''' Runs on CellValidated despite its name. Only edits to the name column, and only while
    ''' fire_linings is set, copy the grid back to the model.
    ''' </summary>
    Private Sub DGV_linings_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_linings.CellValidated

        If (fire_linings And e.ColumnIndex = 0) Then
            FormToLinings(DGV_segments.SelectedRows(0).Index)
        End If

    End Sub
    ''' <summary>
    ''' Replaces the linings of segment index with one segmentLining per grid row, in row order. The
    ''' combo handler below relies on this order to address linings by row index.
    ''' </summary>
    Public Sub FormToLinings(ByRef index As Integer)

        Dim SELECTED_SECTION_INDEX As Integer = LST.SelectedIndex

        ' Does nothing unless a section is selected, its SHAPE_TYPE is 4 and its generic section
        ' has been generated.
        If SELECTED_SECTION_INDEX > -1 And SELECTED_SECTION_INDEX < Me.L.Count Then
            If Me.L(SELECTED_SECTION_INDEX).SHAPE_TYPE = 4 Then
                If Me.L(SELECTED_SECTION_INDEX).GenericSection.SectionIsGenerated Then
                    ' Indexes below the external count address ControlableSegmentsEx. Higher ones
                    ' go to ControlableSegmentsIn after subtracting that count, so with 3 external
                    ' segments index 4 maps to internal segment 1.
                    If (index < Me.L(SELECTED_SECTION_INDEX).GenericSection.ControlableSegmentsEx.Count) Then
                        Me.L(SELECTED_SECTION_INDEX).GenericSection.ControlableSegmentsEx(index).linings.Clear()
                        For ii = 0 To DGV_linings.Rows.Count - 1
                            ' The section id is the position of the cell's text among
                            ' DGV_USER_SECTION items, and it is -1 when the text is not in that
                            ' list.
                            Dim ooo As New segmentLining(CStr(DGV_linings.Rows(ii).Cells(0).Value), DGV_USER_SECTION.Items.IndexOf(DGV_linings.Rows(ii).Cells(1).Value))
                            Me.L(SELECTED_SECTION_INDEX).GenericSection.ControlableSegmentsEx(index).linings.Add(ooo)
                        Next
                    Else
                        Dim flagout As Integer = Me.L(SELECTED_SECTION_INDEX).GenericSection.ControlableSegmentsEx.Count
                        Me.L(SELECTED_SECTION_INDEX).GenericSection.ControlableSegmentsIn(index - flagout).linings.Clear()
                        For ii = 0 To DGV_linings.Rows.Count - 1
                            Dim ooo As New segmentLining(CStr(DGV_linings.Rows(ii).Cells(0).Value), DGV_USER_SECTION.Items.IndexOf(DGV_linings.Rows(ii).Cells(1).Value))
                            Me.L(SELECTED_SECTION_INDEX).GenericSection.ControlableSegmentsIn(index - flagout).linings.Add(ooo)
                        Next
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The grid reuses its combo editing control, so the handler is removed before it is added
    ''' again. This keeps it attached only once, however many times column 1 is edited.
    ''' </summary>
    Private Sub DGV_User_linings_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV_linings.EditingControlShowing

        If DGV_linings.CurrentCell.ColumnIndex = 1 Then

            Dim cmb As System.Windows.Forms.ComboBox = e.Control
            If Not cmb Is Nothing Then
                RemoveHandler cmb.SelectionChangeCommitted, AddressOf DGV_User_linings_ComboBox_SelectionchangeCommitted
                AddHandler cmb.SelectionChangeCommitted, AddressOf DGV_User_linings_ComboBox_SelectionchangeCommitted
            End If

        End If
    End Sub
    ''' <summary>
    ''' Writes the picked section index straight into the existing lining at the current row,
    ''' without rebuilding the list. It uses the same external-then-internal index mapping as
    ''' FormToLinings and assumes the linings list matches the grid rows.
    ''' </summary>
    Private Sub DGV_User_linings_ComboBox_SelectionchangeCommitted(sender As Object, e As EventArgs)

        Dim comboBox As System.Windows.Forms.ComboBox = sender
        Dim row_index As Integer = DGV_linings.CurrentCell.RowIndex
        Dim colIndex As Integer = DGV_linings.CurrentCell.ColumnIndex
        If row_index >= 0 Then
            If DGV_segments.SelectedRows(0).Index < Me.L(LST.SelectedIndex).GenericSection.ControlableSegmentsEx.Count Then
                Me.L(LST.SelectedIndex).GenericSection.ControlableSegmentsEx(DGV_segments.SelectedRows(0).Index).linings(row_index).SectionId = comboBox.SelectedIndex
            Else
                Me.L(LST.SelectedIndex).GenericSection.ControlableSegmentsIn(DGV_segments.SelectedRows(0).Index - Me.L(LST.SelectedIndex).GenericSection.ControlableSegmentsEx.Count).linings(row_index).SectionId = comboBox.SelectedIndex
            End If
        End If
    End Sub

    Private Sub DGV_linings_CellContentClick_1(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_linings.CellContentClick

        Dim dgv As Object = CType(sender, DataGridView)
        ' Reacts only to clicks on a button-column cell in a data row, not on the header.
        If TypeOf dgv.Columns(e.ColumnIndex) Is DataGridViewButtonColumn AndAlso e.RowIndex >= 0 Then
            ' A section name that is not in the list gives -1, which is clamped to 0 so the dialog
            ' opens on the first section.
            Dim SelectedTagItem As Integer = Math.Max(0, DGV_USER_SECTION.Items.IndexOf(DGV_linings.Rows(e.RowIndex).Cells(1).Value))
            Dim edittagdef = New FRM_liningSections(SelectedTagItem)
            ' The dialog is modal, so the combos are refreshed only after the user closes it, and
            ' they then show any sections added or renamed there.
            edittagdef.ShowDialog()
            edittagdef.Dispose()
            updateLiningSectionCombos()
            NewComboboxUpdate()
        End If

    End Sub

    'final functions to update generic sections tacking place here'

    Friend Sub updategenericsection(ByRef o As MOD_Tunnels.TunnelSection)

        ' SHAPE_TYPE 0 is circular, 1 rectangular, 2 horseshoe and 3 oval. Any other value leaves
        ' GenericSection as it is, but the filler controls are still reloaded.
        If o.SHAPE_TYPE = 2 Then
            UpdateHorseSHoeAnalysisSection(o)
        ElseIf o.SHAPE_TYPE = 1 Then
            UpdateRectAnalysisSection(o)
        ElseIf o.SHAPE_TYPE = 0 Then
            UpdateCircularAnalysisSection(o)
        ElseIf o.SHAPE_TYPE = 3 Then
            UpdateOvalAnalysisSection(o)

        End If
        UpdateTrackBaseData(o.TunnelFiller, o)

    End Sub

    ''' <summary>
    ''' Builds a single closed control segment and a matching area polygon for a circle of radius r
    ''' centred at the origin. Both are made from 50 nodes, and a radius of 0 or less changes
    ''' nothing.
    ''' </summary>
    Friend Sub UpdateCircularAnalysisSection(ByRef o As MOD_Tunnels.TunnelSection)

        If o.r > 0.0 Then
            Dim newcontrolsect As New List(Of controlSegment)
            Dim cseg As New controlSegment
            Dim NP As Integer = 50

            For ii = 0 To NP - 1
                ' Node 0 is at angle pi/2 - 0, giving (0, -r), the bottom of the circle. At ii =
                ' 12.5 the angle reaches 0 and the point (r, 0), so the nodes run anticlockwise
                ' from the invert.
                cseg.actualsegment.n.Add(New MeshNode(ii, o.r * Math.Cos(Math.PI / 2 - ii / NP * 2 * Math.PI), -o.r * Math.Sin(Math.PI / 2 - ii / NP * 2 * Math.PI), 0))
            Next
            ' Repeats node 0 with the same id so that the polyline closes on its start point.
            cseg.actualsegment.n.Add(New MeshNode(0, o.r * Math.Cos(Math.PI / 2), -o.r * Math.Sin(Math.PI / 2), 0))
            ' The initial lining is added only when the section has one, and it always comes
            ' before the final lining in the list.
            If o.HAS_INITIAL_PROP Then
                cseg.linings.Add(New segmentLining("Initial lining", o.LiningId_Initial))
            End If

            cseg.linings.Add(New segmentLining("Final lining", o.LiningId_final))
            newcontrolsect.Add(cseg)
            o.GenericSection = New genericTunnelSection

            ' Lmax is the radius here, while the other shapes derive it from their own dimensions.
            o.GenericSection.Lmax = o.r
            o.GenericSection.ExPolUser.pointlist.Add(New userSegment(o.r, 0.0))
            o.GenericSection.ExPolUser.pointlist.Add(New userSegment(-o.r, 0.0, o.r, 0.0, 0.0))
            o.GenericSection.ExPolUser.pointlist.Add(New userSegment(o.r, 0.0, o.r, 0.0, 0.0))
            o.GenericSection.ControlableSegmentsEx = newcontrolsect
            Dim newMeshPoly As New MeshPolySegment
            For ii = 0 To NP - 1
                newMeshPoly.n.Add(New MeshNode(ii, o.r * Math.Cos(Math.PI / 2 - ii / NP * 2 * Math.PI), -o.r * Math.Sin(Math.PI / 2 - ii / NP * 2 * Math.PI), 0))
            Next
            newMeshPoly.n.Add(New MeshNode(0, o.r * Math.Cos(Math.PI / 2), -o.r * Math.Sin(Math.PI / 2), 0))

            o.GenericSection.Areas.Add(newMeshPoly)


            ' polysegmentEx gets the copy made by copyme, while Areas holds newMeshPoly itself.
            o.GenericSection.polysegmentEx = newMeshPoly.copyme

        End If

    End Sub

    ''' <summary>
    ''' Builds an ellipse with horizontal semi-axis rH and vertical semi-axis rV from 50 nodes plus
    ''' a closing node. It has one wall lining and no user point list, and both radii must be
    ''' positive.
    ''' </summary>
    Friend Sub UpdateOvalAnalysisSection(ByRef o As MOD_Tunnels.TunnelSection)

        If o.rH > 0.0 And o.rV > 0.0 Then
            Dim newcontrolsect As New List(Of controlSegment)
            Dim cseg As New controlSegment
            Dim NP As Integer = 50

            For ii = 0 To NP - 1
                ' This is the polar radius of the ellipse at angle phi = -ii*2*pi/NP. At phi = 0
                ' it gives rH*rV/rV = rH, and at phi = -pi/2 it gives rV.
                Dim Rtemp As Double = ((o.rH * o.rV) / Math.Sqrt(((o.rV * Math.Cos((0 - ii) * 2 * Math.PI / NP)) ^ 2) + ((o.rH * Math.Sin((0 - ii) * 2 * Math.PI / NP)) ^ 2)))
                ' The y value is -R*sin(phi) and phi is negative, so the nodes start at (rH, 0)
                ' and run anticlockwise through the crown (0, rV).
                cseg.actualsegment.n.Add(New MeshNode(ii, Rtemp * Math.Cos((0 - ii) / NP * 2 * Math.PI), -Rtemp * Math.Sin((0 - ii) / NP * 2 * Math.PI), 0))
            Next

            ' With angle 0 the radius reduces to rH, so the closing node repeats the start point
            ' (rH, 0).
            Dim R0temp As Double = ((o.rH * o.rV) / Math.Sqrt(((o.rV * Math.Cos(0)) ^ 2) + ((o.rH * Math.Sin(0)) ^ 2)))
            cseg.actualsegment.n.Add(New MeshNode(0, R0temp * Math.Cos(0), -R0temp * Math.Sin(0), 0))

            cseg.linings.Add(New segmentLining("Wall lining", o.LiningId_wall))

            newcontrolsect.Add(cseg)
            o.GenericSection = New genericTunnelSection

            o.GenericSection.Lmax = Math.Max(o.rV, o.rH)

            o.GenericSection.ControlableSegmentsEx = newcontrolsect
            Dim newMeshPoly As New MeshPolySegment
            For ii = 0 To NP - 1
                Dim Rtemp As Double = ((o.rH * o.rV) / Math.Sqrt(((o.rV * Math.Cos((0 - ii) * 2 * Math.PI / NP)) ^ 2) + ((o.rH * Math.Sin((0 - ii) * 2 * Math.PI / NP)) ^ 2)))
                newMeshPoly.n.Add(New MeshNode(ii, Rtemp * Math.Cos((0 - ii) / NP * 2 * Math.PI), -Rtemp * Math.Sin((0 - ii) / NP * 2 * Math.PI), 0))
            Next

            R0temp = ((o.rH * o.rV) / Math.Sqrt(((o.rV * Math.Cos(0)) ^ 2) + ((o.rH * Math.Sin(0)) ^ 2)))
            newMeshPoly.n.Add(New MeshNode(0, R0temp * Math.Cos(0), -R0temp * Math.Sin(0), 0))

            o.GenericSection.Areas.Add(newMeshPoly)


            o.GenericSection.polysegmentEx = newMeshPoly.copyme
        End If

    End Sub
    Friend Sub UpdateHorseSHoeAnalysisSection(ByRef o As MOD_Tunnels.TunnelSection)

        ' Builds a section with vertical walls of height H and width b, topped by a circular arc
        ' of rise r. Both b and H must be positive.
        If o.b > 0.0 And o.H > 0.0 Then
            Dim newcontrolsect As New List(Of controlSegment)
            Dim cseg As New controlSegment
            cseg.actualsegment.n.Add(New MeshNode(0, -o.b / 2, 0, 0))
            cseg.actualsegment.n.Add(New MeshNode(1, +o.b / 2, 0, 0))


            Dim r, b, hmax As Double
            r = o.r : b = o.b : hmax = o.H
            ' This is the radius of a circle through a chord b with sagitta r. For b = 6 and r = 1
            ' it gives rc = 36/8 + 0.5 = 5.
            Dim rc As Double = ((b ^ 2) / (8 * r)) + (r / 2)
            Dim xc As Double = 0
            ' The centre lies so that the top of the circle is at H + r. For b = 6, r = 1 and H =
            ' 4 this gives yc = 0 and a crown at (0, 5).
            Dim yc As Double = hmax + r - rc
            ' ang is half the angle that the arc sweeps. In the example atan2(4, 3) gives the
            ' start point (5*3/5, 5*4/5) = (3, 4), the top of the right wall at (b/2, H).
            Dim ang As Double = Math.PI / 2 - Math.Atan2(rc - r, b / 2)
            ' NPOINTS is a Double and the loop runs from 0 to 15 inclusive, so the arc gets 16
            ' points from the right wall top to the left wall top.
            Dim NPOINTS As Double = 15

            For segs As Integer = 0 To NPOINTS
                Dim xi As Double = xc + rc * Math.Cos(((Math.PI / 2) - ang) + (segs / NPOINTS * (2 * ang)))
                Dim yi As Double = yc + rc * Math.Sin(((Math.PI / 2) - ang) + (segs / NPOINTS * (2 * ang)))
                ' When r is 0, rc is infinite after the division by zero. Each point is then
                ' replaced by a straight line from (b/2, H) to (-b/2, H), which gives a flat roof.
                If r = 0 Then xi = b / 2 - segs / NPOINTS * b : yi = hmax
                cseg.actualsegment.n.Add(New MeshNode(segs + 3, xi, yi, 0))
            Next
            ' Closes the control segment back at the bottom-left corner, after the arc has ended
            ' at the top of the left wall.
            cseg.actualsegment.n.Add(New MeshNode(0, -o.b / 2, 0, 0))

            cseg.linings.Add(New segmentLining("Lining", o.LiningId_base))

            newcontrolsect.Add(cseg)
            o.GenericSection = New genericTunnelSection

            ' Lmax is the smaller of the span and the total height. In the example that is min(6,
            ' 5) = 5.
            o.GenericSection.Lmax = Math.Min(b, hmax + r)


            o.GenericSection.ControlableSegmentsEx = newcontrolsect
            Dim newMeshPoly As New MeshPolySegment


            newMeshPoly.n.Add(New MeshNode(0, -o.b / 2, 0, 0))
            newMeshPoly.n.Add(New MeshNode(1, +o.b / 2, 0, 0))
            ' The wall tops are explicit nodes here, so the arc loop below skips segs 0 and 15 to
            ' avoid placing duplicate points on them.
            newMeshPoly.n.Add(New MeshNode(2, +o.b / 2, o.H, 0))


            For segs As Integer = 1 To NPOINTS - 1
                Dim xi As Double = xc + rc * Math.Cos(((Math.PI / 2) - ang) + (segs / NPOINTS * (2 * ang)))
                Dim yi As Double = yc + rc * Math.Sin(((Math.PI / 2) - ang) + (segs / NPOINTS * (2 * ang)))
                If r = 0 Then xi = b / 2 - segs / NPOINTS * b : yi = hmax
                newMeshPoly.n.Add(New MeshNode(2 + segs, xi, yi, 0))
            Next

            ' The id 3 + NPOINTS (18) follows the last arc node, whose id is 2 + 14 = 16, leaving
            ' 17 unused.
            newMeshPoly.n.Add(New MeshNode(3 + NPOINTS, -o.b / 2, o.H, 0))
            newMeshPoly.n.Add(New MeshNode(0, -o.b / 2, 0, 0))

            o.GenericSection.Areas.Add(newMeshPoly)


            o.GenericSection.polysegmentEx = newMeshPoly.copyme

        End If

    End Sub


    ''' <summary>
    ''' Builds a rectangle of width b and height H. Its x values work out to -b and 0, so it spans
    ''' from -b to 0 horizontally and from 0 to H vertically.
    ''' </summary>
    Friend Sub UpdateRectAnalysisSection(ByRef o As MOD_Tunnels.TunnelSection)

        If o.b > 0.0 And o.H > 0.0 Then
            Dim newcontrolsect As New List(Of controlSegment)
            Dim cseg As New controlSegment

            cseg.actualsegment.n.Add(New MeshNode(0, -o.b / 2 - o.b / 2, 0, 0))
            cseg.actualsegment.n.Add(New MeshNode(1, +o.b / 2 - o.b / 2, 0, 0))
            cseg.actualsegment.n.Add(New MeshNode(2, +o.b / 2 - o.b / 2, o.H, 0))
            cseg.actualsegment.n.Add(New MeshNode(3, -o.b / 2 - o.b / 2, o.H, 0))
            cseg.actualsegment.n.Add(New MeshNode(0, -o.b / 2 - o.b / 2, 0, 0))
            cseg.linings.Add(New segmentLining("lining", o.LiningId_base))
            newcontrolsect.Add(cseg)
            o.GenericSection = New genericTunnelSection
            ' Lmax is the mean of width and height, so b = 6 and H = 4 give 5.
            o.GenericSection.Lmax = (o.b + o.H) / 2
            o.GenericSection.ControlableSegmentsEx = newcontrolsect
            Dim newMeshPoly As New MeshPolySegment

            newMeshPoly.n.Add(New MeshNode(0, -o.b / 2 - o.b / 2, 0, 0))
            newMeshPoly.n.Add(New MeshNode(1, +o.b / 2 - o.b / 2, 0, 0))
            newMeshPoly.n.Add(New MeshNode(2, +o.b / 2 - o.b / 2, o.H, 0))
            newMeshPoly.n.Add(New MeshNode(3, -o.b / 2 - o.b / 2, o.H, 0))
            newMeshPoly.n.Add(New MeshNode(0, -o.b / 2 - o.b / 2, 0, 0))

            o.GenericSection.Areas.Add(newMeshPoly)


            o.GenericSection.polysegmentEx = newMeshPoly.copyme
        End If

    End Sub

    Private Sub Button2N_Click(sender As Object, e As EventArgs) Handles Button2N.Click

        ' Shows the permeability preset menu, whose items are all handled by the method below.
        CNTM_Perm.Show()
    End Sub

    ''' <summary>
    ''' One handler serves all three preset items, and each item carries its value in its Tag.
    ''' </summary>
    Private Sub ConcreteLining10E10MsecToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConcreteLining10E10MsecToolStripMenuItem.Click, ConcreteWithGrouting1510E10MsecToolStripMenuItem.Click, Permeable0001MsecToolStripMenuItem.Click
        Dim ss As Double = CDbl(sender.tag)
        If Project3D.GeneralInfo.UnitSystem = MOD_3D_Project.e3DUnitSystem.uS_English Then
            ' For the English unit system the preset is multiplied by 3.3 before it is shown and
            ' stored.
            ss = ss * 3.3
        End If
        TXT_Permeability.Text = CStr(ss)

        ' Any failure here is ignored, including the case where no section is selected and
        ' LST.SelectedIndex is -1. The text box still shows the value.
        Try

            L(LST.SelectedIndex).Permeability = ss

        Catch ex As Exception

        End Try

    End Sub

    Private Sub CHK_HasTrackFille_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_HasTrackFille.CheckedChanged
        ' CheckedChanged only switches the panel. It also fires when UpdateTrackBaseData sets
        ' Checked, which keeps the panel in step with loaded data without writing to the model.
        PAN_FILLER.Visible = CHK_HasTrackFille.Checked
    End Sub

    ''' <summary>
    ''' Click fires only on user interaction, so the model is written here rather than in
    ''' CheckedChanged.
    ''' </summary>
    Private Sub CHK_HasTrackFille_Click(sender As Object, e As EventArgs) Handles CHK_HasTrackFille.Click

        Dim index_ As Integer = LST.SelectedIndex
        If index_ < 0 Then Exit Sub
        L(index_).HasTunnelFiller = CHK_HasTrackFille.Checked

    End Sub

    ''' <summary>
    ''' Loads the filler settings into the controls. Setting the check boxes and the position and
    ''' opening combos raises their change events and updates panel visibility. The Click and
    ''' SelectionChangeCommitted handlers do not fire, so nothing is written back.
    ''' </summary>
    Private Sub UpdateTrackBaseData(ByRef t As MOD_Tunnels.TunnelFillerSettings, ByRef o As MOD_Tunnels.TunnelSection)

        CHK_HasTrackFille.Checked = o.HasTunnelFiller
        CHK_Filler_TwoStage.Checked = t.IsTwoStage
        ' Numeric settings are assigned to Text through implicit conversion to string.
        TXT_Filler_H2.Text = t.H2
        CBX_Conc1.SelectedIndex = t.ConcMatIndex1
        CBX_CONC2.SelectedIndex = t.ConcMatIndex2
        TXT_Filler_Htotal.Text = t.HTOTAL
        TXT_FILLER_RTOP.Text = t.RTOP
        TXT_FILLER_Z.Text = t.Z
        CBX_Filler_PositionDef.SelectedIndex = t.PositionDefinition
        TXT_FillerRotation.Text = t.RotationDEG
        TXT_Open_height.Text = t.BaseOpenH
        TXT_OpenWidth_W.Text = t.BaseOpenW
        CBX_BaseOpening.SelectedIndex = t.BaseOpeningType

    End Sub

    Private Sub CHK_Filler_TwoStage_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Filler_TwoStage.CheckedChanged

        PAN_TwoStageH.Visible = CHK_Filler_TwoStage.Checked
    End Sub

    Private Sub CHK_Filler_TwoStage_Click(sender As Object, e As EventArgs) Handles CHK_Filler_TwoStage.Click
        Dim index_ As Integer = LST.SelectedIndex
        If index_ < 0 Then Exit Sub
        L(index_).TunnelFiller.IsTwoStage = CHK_Filler_TwoStage.Checked
    End Sub

    ''' <summary>
    ''' The value must pass ValidatePositiveNumber and convert to Double before it is stored. Any
    ''' exception, including one from a missing selection, cancels the focus change and shows its
    ''' message next to the box.
    ''' </summary>
    Private Sub TXT_Filler_H2_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Filler_H2.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim tempvalue As Double = sender.Text
            L(LST.SelectedIndex).TunnelFiller.H2 = tempvalue
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Runs only after validation succeeds and clears the earlier error mark.
    ''' </summary>
    Private Sub TXT_Filler_H2_Validated(sender As Object, e As EventArgs) Handles TXT_Filler_H2.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub CBX_CONC2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_CONC2.SelectionChangeCommitted
        Dim index_ As Integer = LST.SelectedIndex
        If index_ < 0 Then Exit Sub
        ' An index of -1, meaning nothing chosen, is stored as material 0.
        L(index_).TunnelFiller.ConcMatIndex2 = Math.Max(Me.CBX_CONC2.SelectedIndex, 0)

    End Sub

    Private Sub CBX_Conc1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Conc1.SelectionChangeCommitted
        Dim index_ As Integer = LST.SelectedIndex
        If index_ < 0 Then Exit Sub
        L(index_).TunnelFiller.ConcMatIndex1 = Math.Max(Me.CBX_Conc1.SelectedIndex, 0)
    End Sub

    Private Sub CBX_Filler_PositionDef_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Filler_PositionDef.SelectedIndexChanged


        ' Holds three flags, all False by default. Only the selected entry is set, so index 0
        ' shows the total-height panel, 1 the top-radius panel and 2 the elevation panel, and no
        ' selection hides all three.
        Dim bTEMP(2) As Boolean
        If Me.CBX_Filler_PositionDef.SelectedIndex >= 0 Then
            bTEMP(CBX_Filler_PositionDef.SelectedIndex) = True
        End If

        PAN_FILLER_HTOTAL.Visible = bTEMP(0)
        PAN_FILLER_RTOP.Visible = bTEMP(1)
        PAN_FILLER_EL.Visible = bTEMP(2)
    End Sub
    Private Sub CBX_Filler_PositionDef_Committed(sender As Object, e As EventArgs) Handles CBX_Filler_PositionDef.SelectionChangeCommitted


        Dim index_ As Integer = LST.SelectedIndex
        If index_ < 0 Then Exit Sub
        ' Only a user commit writes the model, and -1 is clamped to 0.
        L(index_).TunnelFiller.PositionDefinition = Math.Max(CBX_Filler_PositionDef.SelectedIndex, 0)

    End Sub

    Private Sub TXT_Filler_HTOTAL_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Filler_Htotal.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim tempvalue As Double = sender.Text
            L(LST.SelectedIndex).TunnelFiller.HTOTAL = tempvalue
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_Filler_HTOTAL_Validated(sender As Object, e As EventArgs) Handles TXT_Filler_Htotal.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_Filler_RTOP_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_FILLER_RTOP.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim tempvalue As Double = sender.Text
            L(LST.SelectedIndex).TunnelFiller.RTOP = tempvalue
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Filler_RTOP_Validated(sender As Object, e As EventArgs) Handles TXT_FILLER_RTOP.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub

    Private Sub TXT_Filler_Z_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_FILLER_Z.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim tempvalue As Double = sender.Text
            L(LST.SelectedIndex).TunnelFiller.Z = tempvalue
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Filler_Z_Validated(sender As Object, e As EventArgs) Handles TXT_FILLER_Z.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Rotation is checked with ValidateNumber rather than ValidatePositiveNumber, so negative
    ''' angles are accepted.
    ''' </summary>
    Private Sub TXT_FillerRotation_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_FillerRotation.Validating
        Try
            ValidateNumber(sender)
            Dim tempvalue As Double = sender.Text
            L(LST.SelectedIndex).TunnelFiller.RotationDEG = tempvalue
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_FillerRotation_Validated(sender As Object, e As EventArgs) Handles TXT_FillerRotation.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub CBX_BaseOpening_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_BaseOpening.SelectedIndexChanged
        ' Type 0 hides the opening dimensions and type 1 shows them, while other indexes leave the
        ' panel as it is.
        Select Case Me.CBX_BaseOpening.SelectedIndex
            Case 0
                PAN_BASE_OPEN_DIM.Visible = False
            Case 1
                PAN_BASE_OPEN_DIM.Visible = True
        End Select
    End Sub

    Private Sub CBX_BaseOpening_Committed(sender As Object, e As EventArgs) Handles CBX_BaseOpening.SelectionChangeCommitted
        ' Failures are ignored, so with no section selected the choice is simply not stored.
        Try
            L(LST.SelectedIndex).TunnelFiller.BaseOpeningType = CBX_BaseOpening.SelectedIndex
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_Filler_OpenW_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_OpenWidth_W.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim tempvalue As Double = sender.Text
            L(LST.SelectedIndex).TunnelFiller.BaseOpenW = tempvalue
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Filler_OpenW_Validated(sender As Object, e As EventArgs) Handles TXT_OpenWidth_W.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_Filler_OpenH_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Open_height.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim tempvalue As Double = sender.Text
            L(LST.SelectedIndex).TunnelFiller.BaseOpenH = tempvalue
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_Filler_OpenH_Validated(sender As Object, e As EventArgs) Handles TXT_Open_height.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub


    ''' <summary>
    ''' The index is stored as given, so -1 can be written. The rectangular and horseshoe builders
    ''' read LiningId_base, and the oval builder reads LiningId_wall.
    ''' </summary>
    Private Sub CBX_HSLiningBase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_HSLiningBase.SelectionChangeCommitted
        If LST.SelectedIndex > -1 Then
            L(LST.SelectedIndex).LiningId_base = CBX_HSLiningBase.SelectedIndex
        End If

    End Sub

    Private Sub CBX_HSLiningRoof_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_HSLiningRoof.SelectionChangeCommitted
        If LST.SelectedIndex > -1 Then
            L(LST.SelectedIndex).LiningId_roof = CBX_HSLiningRoof.SelectedIndex
        End If
    End Sub

    Private Sub CBX_HSLiningWall_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_HSLiningWall.SelectionChangeCommitted
        If LST.SelectedIndex > -1 Then
            L(LST.SelectedIndex).LiningId_wall = CBX_HSLiningWall.SelectedIndex
        End If
    End Sub


End Class
End Namespace
