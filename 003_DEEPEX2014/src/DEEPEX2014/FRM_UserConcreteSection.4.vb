' Partial form logic that edits a concrete section (MyC1) through grids and toolbar toggles: user
' rebar layers, stirrup leg counts and embedded steel beams. Each edit first changes MyC1 and then
' rebuilds the views from it. ResetDetailedSection or a fresh ConcreteDetailedSection refreshes
' DetailSec, the Update*Grid helpers repopulate the grids, and Invalidate repaints. Handlers that
' change extents also recompute SCL through DetailSec.SetDrawScale, so DetailSec must be rebuilt
' before that call. The three drawing toggles share COMM_Current and tempBars, and at most one of
' them stays pressed.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_ConcreteDetailSection
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_RCsolver_Calculations

Namespace DEEPEX2014
Partial Public Class FRM_UserConcreteSection
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only column 1 acts: it builds a layer editor on the user rebar layer of the clicked row,
    ''' then rebuilds the detailed section and the grid from MyC1. On Error Resume Next lets later
    ''' steps run even if one fails, for example on an out-of-range row.
    ''' </summary>
    Private Sub DGV_User_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_User.CellContentClick
        On Error Resume Next
        Select Case e.ColumnIndex
            Case 1
                Dim n As Integer = e.RowIndex
                Dim t As New FRM_ReinforcementLayerEdit(MyC1.UserRebars(n))

                ResetDetailedSection()
                UpdateUserGrid(MyC1, DGV_User)
                Me.Invalidate()
        End Select
    End Sub

    ''' <summary>
    ''' Carries the row index from UserDeletingRow to UserDeletedRow, captured while the row is
    ''' still in the grid; -1 means no row captured yet.
    ''' </summary>
    Private deletingUserRowIndex As Integer = -1
    Private Sub DGV_User_RowDeleting(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_User.UserDeletingRow
        deletingUserRowIndex = e.Row.Index
    End Sub
    Private Sub DGV_User_RowDeleted(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_User.UserDeletedRow
        On Error Resume Next
        ' Removes the layer at the captured index, then rebuilds the grid from MyC1 so grid rows
        ' and model layers line up again.
        MyC1.DeleteUserReinforcementLayer(deletingUserRowIndex)

        UpdateUserGrid(MyC1, DGV_User)

        PIC_Draw1.Invalidate()
    End Sub

    Private Sub CBX_ShowReinforcement_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ShowReinforcement.SelectionChangeCommitted
        On Error GoTo Err1
        ' The selected view index is kept in CUR_SEC_VIEW so other rebuilds of DetailSec use the
        ' same view; on error the jump to Err1 skips the repaint.
        CUR_SEC_VIEW = CBX_ShowReinforcement.SelectedIndex

        DetailSec = New ConcreteDetailedSection

        DetailSec.SetFromConcreteSection(MyC1, 0, True, False, True, CUR_SEC_VIEW, isBeam, MyRCsolver.GeneralMode, P3.Concrete, P3.RebarSteel, P3.GeneralInfo)

        PIC_Draw1.Invalidate()
        Me.Invalidate()
        Exit Sub
Err1:
    End Sub

    Private Sub TOG_Add_Line_PressedChanged(sender As Object, e As EventArgs) Handles TOG_Add_Line.PressedChanged, TOG_Add_Line.Click
        ' Clearing the command first means releasing a toggle leaves no drawing command active;
        ' pressing one releases the other two and drops any half-entered tempBars.
        COMM_Current = 0
        If Me.TOG_Add_Line.Pressed Then
            COMM_Current = COMM_Draw_RebarLine
            Me.TOG_Add_Single.Pressed = False
            Me.TOG_Add_Circular.Pressed = False
            tempBars = Nothing
        End If
    End Sub

    Private Sub TOG_Add_Single_PressedChanged(sender As Object, e As EventArgs) Handles TOG_Add_Single.PressedChanged, TOG_Add_Single.Click
        COMM_Current = 0
        If Me.TOG_Add_Single.Pressed Then
            COMM_Current = COMM_Draw_RebarSingle
            Me.TOG_Add_Line.Pressed = False
            Me.TOG_Add_Circular.Pressed = False
            tempBars = Nothing
        End If
    End Sub

    Private Sub TOG_Add_Circular_PressedChanged(sender As Object, e As EventArgs) Handles TOG_Add_Circular.PressedChanged, TOG_Add_Circular.Click
        COMM_Current = 0
        If Me.TOG_Add_Circular.Pressed Then
            COMM_Current = COMM_Draw_RebarCircle
            Me.TOG_Add_Line.Pressed = False
            Me.TOG_Add_Single.Pressed = False
            tempBars = Nothing
        End If
    End Sub

    Private Sub CBX_N_of_stirrup_legs_SelectedChangeCommitted(sender As Object, e As EventArgs) Handles CBX_N_of_stirrup_legs.SelectionChangeCommitted
        On Error Resume Next
        ' The text is converted to a number on assignment; if conversion fails, Resume Next skips
        ' it and the old leg count stays.
        MyC1.N_stirrup_legs = CBX_N_of_stirrup_legs.Text

        If MyRCsolver.GeneralMode = EnumRCSolverMode.FRAME2D Then
            Select Case nWgeneral
                Case 0 'Not rectangular
                    MyC1.RSbot(0).N = MyC1.N_stirrup_legs
                    MyC1.RStop(0).N = MyC1.N_stirrup_legs

                ' Rectangular case: side layers get legs minus 2 bars and copy C and R from the
                ' top layer, e.g. 4 legs gives 4 bars top and bottom and 2 on each side. ReDim
                ' without Preserve replaces any earlier side layers.
                Case 1 'Rectangular, update also side bars
                    MyC1.RSbot(0).N = MyC1.N_stirrup_legs
                    MyC1.RStop(0).N = MyC1.N_stirrup_legs
                    If MyC1.N_stirrup_legs > 2 Then
                        ReDim MyC1.RSleft(0)
                        ReDim MyC1.RSright(0)
                        MyC1.RSleft(0).N = MyC1.N_stirrup_legs - 2
                        MyC1.RSright(0).N = MyC1.N_stirrup_legs - 2
                        MyC1.RSright(0).C = MyC1.RStop(0).C
                        MyC1.RSleft(0).C = MyC1.RStop(0).C
                        MyC1.RSleft(0).R = MyC1.RStop(0).R
                        MyC1.RSright(0).R = MyC1.RStop(0).R
                    Else
                        ' With 2 or fewer legs the side layers are removed entirely.
                        MyC1.RSleft = Nothing
                        MyC1.RSright = Nothing
                    End If
            End Select
        End If


        ' Rebuilt with the same arguments as the view selector, so the current view is kept.
        DetailSec = New ConcreteDetailedSection

        DetailSec.SetFromConcreteSection(MyC1, 0, True, False, True, CUR_SEC_VIEW, isBeam, MyRCsolver.GeneralMode, P3.Concrete, P3.RebarSteel, P3.GeneralInfo)

        PIC_Draw1.Invalidate()

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Rows are labelled from 1, so SteelBMS(0) shows as "Section 1". Column 1 holds the beam's DES
    ''' text. An empty list leaves the grid empty.
    ''' </summary>
    Private Sub UpdateSteelSectionGrid(ByRef C As ConcreteSection, ByRef D As DataGridView)
        D.Rows.Clear()
        If Not C.SteelBMS.Count = 0 Then
            For i = 0 To C.SteelBMS.Count - 1
                D.Rows.Add()
                D(0, i).Value = "Section " & i + 1
                D(1, i).Value = ": " & C.SteelBMS(i).BM.DES
            Next
        End If
    End Sub

    Private Sub DGR_SteelBeams_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGR_SteelBeams.CellContentClick
        On Error Resume Next
        Select Case e.ColumnIndex
            Case 1
                Dim n As Integer = e.RowIndex
                Dim t As New FRM_PositionedSteelBeam(MyC1.SteelBMS(n))


                ' When the editor reports values and the section has an external casing, the
                ' section is reshaped from the casing and its new A and H are copied into the text
                ' boxes.
                If t.GetVals Then
                    If MyC1.HasExternalCasing() Then
                        MyC1.ResetBasedOnExternalCasing(False)

                        TXT_Afix.Text = MyC1.A
                        TXT_R.Text = MyC1.H

                    End If
                End If

                ResetDetailedSection()
                UpdateSteelSectionGrid(MyC1, DGR_SteelBeams)

                ' This only sets the steel flag on; it is never cleared here.
                If MyC1.SteelBMS.Count > 0 Then
                    CHK_HasSteelSections.Checked = True
                    MyC1.HasSteelBeams = True
                End If

                Me.Invalidate()

        End Select

    End Sub

    ''' <summary>
    ''' The beam is removed in the deleting event, before the grid drops its own row, so the index
    ''' still matches SteelBMS; the grid is not rebuilt because the grid removes the row itself.
    ''' </summary>
    Private Sub DGR_SteelBeams_RowDeleting(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGR_SteelBeams.UserDeletingRow
        On Error Resume Next
        Dim n As Integer = e.Row.Index
        MyC1.SteelBMS.RemoveAt(n)
        ResetDetailedSection()

        ' SetDrawScale runs on the DetailSec just rebuilt, so the scale fits the section without
        ' the removed beam.
        SCL = DetailSec.SetDrawScale(0, 0, PIC_Draw1.Height, PIC_Draw1.Width, LocalInfo)

        Me.Invalidate()
        PIC_Draw1.Invalidate()
    End Sub

    Private Sub BTN_EraseAllSteelSections_Click(sender As Object, e As EventArgs) Handles BTN_EraseAllSteelSections.Click
        On Error Resume Next
        ' HasSteelBeams and the checkbox are left unchanged when all beams are erased.
        MyC1.SteelBMS.Clear()
        ResetDetailedSection()
        UpdateSteelSectionGrid(MyC1, DGR_SteelBeams)
        PIC_Draw1.Invalidate()
    End Sub

    ''' <summary>
    ''' Both add buttons share this handler. A new beam takes its Fy and E from the first steel
    ''' material P3.Steel(0) and is appended to SteelBMS after its editor is built.
    ''' </summary>
    Private Sub BTN_AddSteelSection_Click(sender As Object, e As EventArgs) Handles BTN_AddHollowBar.Click, BTN_AddSteelSection.Click 'aggiunta sezione acciaio
        On Error Resume Next

        Dim t As PositionedSteelBeam
        Dim s As FRM_PositionedSteelBeam

        t = New PositionedSteelBeam
        t.BM.Fy = P3.Steel(0).Fb
        t.BM.E = P3.Steel(0).E

        s = New FRM_PositionedSteelBeam(t)


        MyC1.SteelBMS.Add(t)

        UpdateSteelSectionGrid(MyC1, DGR_SteelBeams)

        If MyC1.SteelBMS.Count > 0 Then
            CHK_HasSteelSections.Checked = True
            MyC1.HasSteelBeams = True
        End If

        ResetDetailedSection()
        SCL = DetailSec.SetDrawScale(0, 0, PIC_Draw1.Height, PIC_Draw1.Width, LocalInfo)

        Me.Invalidate()
        PIC_Draw1.Invalidate()
    End Sub

    Private Sub CHK_HasSteelSections_Click(sender As Object, e As EventArgs) Handles CHK_HasSteelSections.Click
        ' The flag follows the checkbox, and the drawing scale is then recomputed from the current
        ' DetailSec.
        MyC1.HasSteelBeams = CHK_HasSteelSections.Checked

        SCL = DetailSec.SetDrawScale(0, 0, PIC_Draw1.Height, PIC_Draw1.Width, LocalInfo)
        Me.Invalidate()
        PIC_Draw1.Invalidate()
    End Sub

    ''' <summary>
    ''' Circular RC sections hide the stirrup-leg selector and its label; every other type shows
    ''' them.
    ''' </summary>
    Private Sub ShowOrHideShearBarNumbers(ByRef MyC As ConcreteSection)
        Dim showing As Boolean = True
        If MyC.Type = SectionType.CircularRC Then showing = False

        CBX_N_of_stirrup_legs.Visible = showing
        Label1.Visible = showing
    End Sub
End Class

End Namespace
