' Event handlers of the linings form that keep the selected wall, MyW1 indexed by the list
' selection, in step with its controls. The multiple reinforcement grid is the main path. A
' validated cell is parsed and written into the matching entry of the wall's Diaphragm and
' Lslabsection arrays, and derived bar areas are written back into the grid. The Add and Delete
' buttons resize both arrays together before redrawing the grid, and MultGridIsUpdatingB is raised
' around each redraw so the cell handler ignores the redraw's own events. Other handlers store
' pile offset, channel, clay and passive width settings on the same wall and toggle or repaint the
' related controls.
Imports System.ComponentModel
Imports System.Math

Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes one edited cell back into the selected wall, using the column index to pick the field
    ''' and the row index to pick the section. An error anywhere is caught at the end, so bad text
    ''' leaves the model as it stood after the last successful assignment.
    ''' </summary>
    Private Sub DGV_MultiR_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_MultipleReinforcement.CellValidated
        ' Skipped while Add or Delete repopulate the grid; otherwise every refilled cell would be
        ' written back into the model during the rebuild.
        If MultGridIsUpdatingB Then Return
        Dim col As Integer
        Dim r As Integer
        Dim c As Integer = LST.SelectedIndex

        ' SelectedIndex is -1 when nothing is selected, and clamping sends edits to the first wall
        ' instead of throwing.
        c = Max(c, 0)

        'in this subroutine we update concretesection type for each slab-diaphragm
        r = e.RowIndex
        col = e.ColumnIndex
        ' Header cells report -1 for the row or the column and carry no model value.
        If col < 0 Or r < 0 Then Exit Sub
        Dim Stxt As String = Nothing
        Dim Tempd As Double

        ' A failing read leaves Stxt as Nothing, which the conversions below reject inside the
        ' outer Try.
        Try
            Stxt = DGV_MultipleReinforcement.Item(col, r).Value
        Catch ex As Exception

        End Try

        Try
            Select Case col
                Case 0 'thickness
                    ValidatePositiveNumber(Stxt)
                    MyW1(c).Lslabsection(r) = CDbl(Stxt)
                Case 1 'Top reinforcement Name
                    ' Picking a bar recomputes the top area as bar area times bar count, rounded
                    ' to RoundA places, and mirrors it into column 3. For a bar area of 3.14, 4
                    ' bars and RoundA of 2, the grid shows 12.56.
                    MyW1(c).Diaphragm(r).RStop(0).R = RebarFrom(Rebars, Stxt)
                    MyW1(c).Diaphragm(r).RStop(0).Ast = Round(MyW1(c).Diaphragm(r).RStop(0).R.Ast * MyW1(c).Diaphragm(r).RStop(0).N, Project3D.GeneralInfo.RoundA)
                    DGV_MultipleReinforcement.Item(3, r).Value = MyW1(c).Diaphragm(r).RStop(0).Ast
                Case 2 'top reinforcement numbers
                    ValidateNumberTextInput(Stxt)
                    Tempd = CDbl(Stxt)
                    ' A negative count is stored and shown as zero, so the recomputed area becomes
                    ' zero too.
                    If Tempd < 0 Then
                        Tempd = 0
                        DGV_MultipleReinforcement.Item(2, r).Value = 0
                    End If
                    MyW1(c).Diaphragm(r).RStop(0).N = Tempd
                    MyW1(c).Diaphragm(r).RStop(0).Ast = Round(MyW1(c).Diaphragm(r).RStop(0).R.Ast * MyW1(c).Diaphragm(r).RStop(0).N, Project3D.GeneralInfo.RoundA)
                    DGV_MultipleReinforcement.Item(3, r).Value = MyW1(c).Diaphragm(r).RStop(0).Ast
                Case 3 'top area
                    ' Typing an area directly overrides the product while N and R stay as they
                    ' were, so the next bar or count edit recomputes and replaces this area.
                    ValidateNumberTextInput(Stxt)
                    Tempd = CDbl(Stxt)
                    If Tempd < 0 Then
                        Tempd = 0
                        MyW1(c).Diaphragm(r).RStop(0).Ast = Tempd
                        DGV_MultipleReinforcement.Item(3, r).Value = 0
                    End If
                    MyW1(c).Diaphragm(r).RStop(0).Ast = Tempd
                Case 4 'c top
                    ValidatePositiveNumber(Stxt)
                    MyW1(c).Diaphragm(r).RStop(0).C = CDbl(Stxt)
                Case 5 'BOTTOM REINFORCEMENT
                    ' Same rule as the top bar, with the bottom area mirrored into column 7.
                    MyW1(c).Diaphragm(r).RSbot(0).R = RebarFrom(Rebars, Stxt)
                    MyW1(c).Diaphragm(r).RSbot(0).Ast = Round(MyW1(c).Diaphragm(r).RSbot(0).R.Ast * MyW1(c).Diaphragm(r).RSbot(0).N, Project3D.GeneralInfo.RoundA)
                    DGV_MultipleReinforcement.Item(7, r).Value = MyW1(c).Diaphragm(r).RSbot(0).Ast
                Case 6 'number bot 
                    ValidateNumberTextInput(Stxt)
                    Tempd = CDbl(Stxt)
                    If Tempd < 0 Then
                        Tempd = 0
                        DGV_MultipleReinforcement.Item(6, r).Value = 0
                    End If
                    MyW1(c).Diaphragm(r).RSbot(0).N = Tempd
                    MyW1(c).Diaphragm(r).RSbot(0).Ast = Round(MyW1(c).Diaphragm(r).RSbot(0).R.Ast * MyW1(c).Diaphragm(r).RSbot(0).N, Project3D.GeneralInfo.RoundA)
                    DGV_MultipleReinforcement.Item(7, r).Value = MyW1(c).Diaphragm(r).RSbot(0).Ast
                Case 7
                    ValidateNumberTextInput(Stxt)
                    Tempd = CDbl(Stxt)
                    If Tempd < 0 Then
                        Tempd = 0
                        MyW1(c).Diaphragm(r).RSbot(0).Ast = Tempd
                        DGV_MultipleReinforcement.Item(7, r).Value = 0
                    End If
                    MyW1(c).Diaphragm(r).RSbot(0).Ast = Tempd
                Case 8 'C BOTTOM ADDED 11 JUN 2019
                    ValidatePositiveNumber(Stxt)
                    Tempd = CDbl(Stxt)
                    MyW1(c).Diaphragm(r).RSbot(0).C = Tempd
                Case 9 '0/1 vertical reinforcement {check box converted to combo box for sake of python interoperatibility 02/11/2019}
                    ' Only 0 and 1 have an effect; any other number leaves the section unchanged,
                    ' and non-numeric text ends in the catch.
                    Tempd = CDbl(Stxt)
                    If Tempd = 0 Then 'not present-- resolves bugs derivative from changes in REINFORCEMENTCODE and REBARFROM
                        MyW1(c).Diaphragm(r).Rv.Ast = 0
                        MyW1(c).Diaphragm(r).Rv.Name = " "
                        MyW1(c).Diaphragm(r).Rv.D = 0
                        ' The grid columns addressed through the
                        ' WALL_TYPE_SecantPile_UnreinforcedConcrete and
                        ' WALL_TYPE_SecantPile_Steel_Pipes_Filled constants are zeroed and blanked
                        ' to match the cleared section.
                        DGV_MultipleReinforcement.Item(WALL_TYPE_SecantPile_UnreinforcedConcrete, r).Value = 0
                        DGV_MultipleReinforcement.Item(WALL_TYPE_SecantPile_Steel_Pipes_Filled, r).Value = " "
                    ElseIf Tempd = 1 Then
                        ' Turning the flag on reloads the section's bar by the name it already
                        ' holds and shows that bar's area.
                        MyW1(c).Diaphragm(r).Rv = RebarFrom(Rebars, MyW1(c).Diaphragm(r).Rv.Name)
                        DGV_MultipleReinforcement.Item(WALL_TYPE_SecantPile_UnreinforcedConcrete, r).Value = MyW1(c).Diaphragm(r).Rv.Ast
                    End If
                Case 10
                    ' A single space is the blank entry: it zeroes the area and D but keeps the
                    ' name. Any other text replaces the whole bar through RebarFrom.
                    If Stxt = " " Then 'resolves bugs derivative from changes in REINFORCEMENTCODE and REBARFROM
                        MyW1(c).Diaphragm(r).Rv.Ast = 0
                        MyW1(c).Diaphragm(r).Rv.D = 0
                    Else
                        MyW1(c).Diaphragm(r).Rv = RebarFrom(Rebars, Stxt)
                    End If
                    DGV_MultipleReinforcement.Item(WALL_TYPE_SecantPile_UnreinforcedConcrete, r).Value = MyW1(c).Diaphragm(r).Rv.Ast
                Case 11 'Numeric value of vertical reinforcement
                    ValidateNumberTextInput(Stxt)
                    Tempd = Max(CDbl(Stxt), 0)
                    ' The area is stored, with zero for a negative one. Zero also clears the cell
                    ' and sets the presence flag in column 9 to 0; a positive area sets it to 1.
                    MyW1(c).Diaphragm(r).Rv.Ast = Tempd
                    If Tempd = 0 Then 'resolves bugs derivative from changes in REINFORCEMENTCODE and REBARFROM
                        DGV_MultipleReinforcement.Item(WALL_TYPE_SecantPile_UnreinforcedConcrete, r).Value = 0
                        DGV_MultipleReinforcement.Item(9, r).Value = 0
                    Else
                        DGV_MultipleReinforcement.Item(9, r).Value = 1
                    End If
                Case 12 'sh
                    ValidatePositiveNumber(Stxt)
                    Tempd = CDbl(Stxt)
                    MyW1(c).Diaphragm(r).Sh = Tempd
                Case 13 'sv
                    ValidatePositiveNumber(Stxt)
                    Tempd = CDbl(Stxt)
                    MyW1(c).Diaphragm(r).Sv = Tempd
                Case 14   ' VERTICAL/largeET
                    ' Same 0/1 convention as column 9, so any other number leaves
                    ' UseMultipleLayers as it was.
                    Tempd = CDbl(Stxt)
                    If Tempd = 0 Then ' not present 0
                        MyW1(c).Diaphragm(r).UseMultipleLayers = False
                    ElseIf Tempd = 1 Then
                        MyW1(c).Diaphragm(r).UseMultipleLayers = True
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' An empty DataError handler stops the grid from showing its default error dialog when a cell
    ''' value fails formatting or parsing.
    ''' </summary>
    Private Sub DGR_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DGV_MultipleReinforcement.DataError
    End Sub
    ''' <summary>
    ''' After focus leaves the grid, the single-section controls are refilled from section 0, so
    ''' edits to the base row show up there. nLST is also refreshed here for the handlers that index
    ''' by it.
    ''' </summary>
    Private Sub DGR_MultiR_Validated(sender As Object, e As EventArgs) Handles DGV_MultipleReinforcement.Validated
        nLST = Max(LST.SelectedIndex, 0)
        TXT_AsBot.Text = MyW1(nLST).Diaphragm(0).RSbot(0).Ast
        TXT_AsTop.Text = MyW1(nLST).Diaphragm(0).RStop(0).Ast
        TXT_Ctop.Text = MyW1(nLST).Diaphragm(0).RStop(0).C
        TXT_Cbot.Text = MyW1(nLST).Diaphragm(0).RSbot(0).C
        TXT_NRbot.Text = MyW1(nLST).Diaphragm(0).RSbot(0).N
        TXT_NRtop.Text = MyW1(nLST).Diaphragm(0).RStop(0).N
        CBX_Rbot.Text = MyW1(nLST).Diaphragm(0).RSbot(0).R.Name
        CBX_Rtop.Text = MyW1(nLST).Diaphragm(0).RStop(0).R.Name
        CBX_Rv.Text = MyW1(nLST).Diaphragm(0).Rv.Name
        TXT_RV_As.Text = MyW1(nLST).Diaphragm(0).Rv.Ast
        TXT_RV_sV.Text = MyW1(nLST).Diaphragm(0).Sv
        TXT_RV_sH.Text = MyW1(nLST).Diaphragm(0).Sh

    End Sub
    ''' <summary>
    ''' Clicking a cell in the column whose index equals WALL_TYPE_TangentPile_Steel_Beams_I builds
    ''' the detailed reinforcement form for that row's section, with Db taken from the
    ''' diaphragm-wall option. It then refreshes the wall form and returns to the multiple
    ''' reinforcement tab.
    ''' </summary>
    Private Sub COL_MULTIR_PRESSED(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGV_MultipleReinforcement.CellMouseClick
        Dim col As Integer
        Dim r As Integer
        Dim c As Integer = LST.SelectedIndex
        c = Max(c, 0)
        ' A header click gives r = -1; the array access then throws and the Try swallows it.
        r = e.RowIndex
        col = e.ColumnIndex
        Try
            If col = WALL_TYPE_TangentPile_Steel_Beams_I Then 'open diagram
                Dim Db As Boolean = RB_DiaphragmWall.Checked
                nLST = LST.SelectedIndex
                Dim Myform As FRM_SlabsMultiReinforcement
                Myform = New FRM_SlabsMultiReinforcement(MyW1(nLST).Diaphragm(r), Db)
                UpdateMyWallForm(MyW1(c), Project3D)
                TabControl2.SelectedTab = TabPageMultipleReinforcement
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Appends a section after the last one. Both arrays grow by one, the new section starts as a
    ''' copy of the previous last section, and its thickness gets a unit-dependent default instead
    ''' of a copied value. For an upper bound of 2, the new section lands at index 3, seeded from
    ''' index 2.
    ''' </summary>
    Private Sub BTN_MR_Add_Click(sender As Object, e As EventArgs) Handles BTN_MR_Add.Click  ' adds a new record to the multiple reinforcement grid
        Dim c As Integer
        Dim b As Integer
        Dim m As Integer
        Try
            c = LST.SelectedIndex
        Catch ex As Exception
        End Try
        c = Max(c, 0)

        Try
            b = MyW1(c).Diaphragm.GetUpperBound(0)
            m = b + 1
            ReDim Preserve MyW1(c).Diaphragm(m)
            MyW1(c).Diaphragm(m) = New ConcreteSection(0)
            ReDim Preserve MyW1(c).Lslabsection(m)
            If Project3D.GeneralInfo.UnitSystem >= 2 Then
                MyW1(c).Lslabsection(m) = 9
            Else
                MyW1(c).Lslabsection(m) = 25
            End If
            'update default diaph defs.
            MyW1(c).Diaphragm(b).Copy(MyW1(c).Diaphragm(m))

        Catch ex As Exception
        End Try

        ' The flag suppresses CellValidated while the grid is rebuilt from the arrays. It is
        ' cleared afterwards even if the rebuild fails, because the Try catches everything.
        MultGridIsUpdatingB = True
        Try
            Dim DGV_MR As DataGridView = DGV_MultipleReinforcement
            UpdateMultipleSlabsGrid(DGV_MR, MyW1(c).Diaphragm, MyW1(c).Lslabsection, True)
            DGV_MultipleReinforcement = DGV_MR
        Catch ex As Exception

        End Try
        MultGridIsUpdatingB = False
    End Sub
    ''' <summary>
    ''' Removes the current row's section, except when only the base section at index 0 exists.
    ''' Later sections and thicknesses shift down one place, then both arrays shrink. For b = 3 and
    ''' r = 1, entry 2 moves to 1 and entry 3 moves to 2, leaving indices 0 to 2.
    ''' </summary>
    Private Sub BTN_MR_Delete_Click(sender As Object, e As EventArgs) Handles BTN_MR_Delete.Click
        Dim c As Integer
        Dim r As Integer

        Dim s As Integer
        Dim b As Integer ' upper bound MR Reinforcement
        Dim NewB As Integer
        Try
            c = LST.SelectedIndex
        Catch ex As Exception
        End Try

        c = Max(c, 0)

        Try
            b = MyW1(c).Diaphragm.GetUpperBound(0)
            If b > 0 Then
                ' CurrentRow can be Nothing when the grid has no current cell; the exception then
                ' leaves the arrays untouched.
                r = DGV_MultipleReinforcement.CurrentRow.Index
                ' update the diaphragm collection:
                If r < b Then ' transfer values to higher collection members

                    For s = r To b - 1
                        ' Each step copies the higher section onto the lower one before the last
                        ' slot is dropped, and deleting the final row (r = b) needs no copying.
                        MyW1(c).Diaphragm(s + 1).Copy(MyW1(c).Diaphragm(s))
                        MyW1(c).Lslabsection(s) = MyW1(c).Lslabsection(s + 1)
                    Next s
                End If
                NewB = b - 1
                ReDim Preserve MyW1(c).Diaphragm(NewB)
                ReDim Preserve MyW1(c).Lslabsection(NewB)

            Else
                MsgBox("Cannot delete base reinforcement", MsgBoxStyle.OkOnly, "Warning: Requested action not permitted")
            End If
        Catch ex As Exception
        End Try
        ' The grid is redrawn even when the deletion was refused or failed, keeping it in step
        ' with the arrays.
        MultGridIsUpdatingB = True
        Try
            Dim DGV_MR As DataGridView = DGV_MultipleReinforcement
            UpdateMultipleSlabsGrid(DGV_MR, MyW1(c).Diaphragm, MyW1(c).Lslabsection, True)
            DGV_MultipleReinforcement = DGV_MR
        Catch ex As Exception
        End Try
        MultGridIsUpdatingB = False

    End Sub
    ''' <summary>
    ''' Stores the checkbox state on the selected wall, rereads all pile offset values so the
    ''' dependent controls are enabled to match, and repaints.
    ''' </summary>
    Private Sub CHK_UsePileOffset_Clicked(sender As Object, e As EventArgs) Handles CHK_UsePileOffset.Click
        Dim c As Integer
        Try
            c = LST.SelectedIndex
        Catch ex As Exception
        End Try
        c = Max(c, 0)
        MyW1(c).UsePileOffset = CHK_UsePileOffset.Checked
        UpdatePileOffsetBox(MyW1(c))
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Stores rigid behaviour and re-enables the stiffness factor box through UpdatePileOffsetBox;
    ''' no repaint follows.
    ''' </summary>
    Private Sub CHK_PileOffsetRigidBehavior_Clicked(sender As Object, e As EventArgs) Handles CHK_PileOffsetRigidBehavior.Click
        Dim c As Integer
        Try
            c = LST.SelectedIndex
        Catch ex As Exception
        End Try
        c = Max(c, 0)
        MyW1(c).PileOffsetRigidBehavior = CHK_PileOffsetRigidBehavior.Checked
        UpdatePileOffsetBox(MyW1(c))

    End Sub
    ''' <summary>
    ''' Copies the wall's pile offset settings into the controls and sets their enabled state. The
    ''' offset box and the rigid-behaviour check follow UsePileOffset, and the factor box needs both
    ''' UsePileOffset and PileOffsetRigidBehavior. The surrounding group is enabled only for
    ''' WallType 0 or 3, so for other types the inner states are still set but the disabled group
    ''' keeps its children unusable.
    ''' </summary>
    Private Sub UpdatePileOffsetBox(ByRef W1 As Wall)
        TXT_PileOffset.Text = W1.PileOffset
        CHK_UsePileOffset.Checked = W1.UsePileOffset
        CHK_PileOffsetRigidBehavior.Checked = W1.PileOffsetRigidBehavior
        TXT_PileOffsetFactor.Text = W1.PileOffsetStiffnessFactor
        If W1.WallType = 0 Or W1.WallType = 3 Then
            GRB_PileOffset.Enabled = True
            If W1.UsePileOffset Then
                TXT_PileOffset.Enabled = True
                CHK_PileOffsetRigidBehavior.Enabled = True
                TXT_PileOffsetFactor.Enabled = W1.PileOffsetRigidBehavior

            Else
                TXT_PileOffset.Enabled = False
                CHK_PileOffsetRigidBehavior.Enabled = False
                TXT_PileOffsetFactor.Enabled = False
            End If
        Else
            If W1.UsePileOffset Then
                TXT_PileOffset.Enabled = True
                CHK_PileOffsetRigidBehavior.Enabled = True
                TXT_PileOffsetFactor.Enabled = W1.PileOffsetRigidBehavior
            Else
                TXT_PileOffset.Enabled = False
                CHK_PileOffsetRigidBehavior.Enabled = False
                TXT_PileOffsetFactor.Enabled = False

            End If
            GRB_PileOffset.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Runs only after Validating accepted the text, so CDbl here receives a number from 0 to 100.
    ''' The wall is picked by nLST, not by the current list selection.
    ''' </summary>
    Private Sub TXT_PileOffsetFactor_Validated(sender As Object, e As EventArgs) Handles TXT_PileOffsetFactor.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Stx As String = sender.text
        Dim d As Double = CDbl(Stx)
        'update stiffness back in wall
        MyW1(nLST).PileOffsetStiffnessFactor = d

    End Sub
    ''' <summary>
    ''' Rejects text that ValidateNumber refuses and values outside 0 to 100 inclusive. For example,
    ''' 120 fails the second test and -5 the first. Cancelling keeps focus in the box, and the
    ''' message shows through ErrorProvider1.
    ''' </summary>
    Private Sub TXT_PileOffsetFactor_Validating(sender As Object, e As CancelEventArgs) Handles TXT_PileOffsetFactor.Validating
        Try
            ValidateNumber(sender)
            Dim Tempd As Double
            ' Assigning Text to a Double relies on implicit conversion, which is reached only
            ' after ValidateNumber has run.
            Tempd = sender.Text
            If Tempd < 0 Then Throw New Exception("Enter a positive value")
            If Tempd > 100 Then Throw New Exception("Must be smaller or equal than 100%")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Stores the accepted offset on the wall at nLST and repaints the form so the change is
    ''' redrawn.
    ''' </summary>
    Private Sub TXT_PileOffset_Validated(sender As Object, e As EventArgs) Handles TXT_PileOffset.Validated
        ErrorProvider1.SetError(sender, "") ' remove any 
        Dim Stx As String = sender.text
        Dim d As Double = CDbl(sender.Text)
        Dim tempd As Double = MyW1(nLST).PileOffset
        If d <> MyW1(nLST).PileOffset Then
            MyW1(nLST).PileOffset = d
        End If

        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Accepts any number of zero or more; a negative cancels with the error message shown beside
    ''' the box.
    ''' </summary>
    Private Sub TXT_PileOffset_Validating(sender As Object, e As CancelEventArgs) Handles TXT_PileOffset.Validating
        Try
            ValidateNumber(sender)
            Dim Tempd As Double
            Tempd = sender.Text
            If Tempd < 0 Then Throw New Exception("Value must be zero or positive")
            Tempd = CDbl(TXT_PileOffset.Text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub CHK_TreatAsSlab_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_TreatAsSlab.CheckedChanged

    End Sub


    ''' <summary>
    ''' Stores the accepted channel spacing on the wall at nLST and repaints, mirroring the pile
    ''' offset handler.
    ''' </summary>
    Private Sub TXT_Channel_s_Validated(sender As Object, e As EventArgs) Handles TXT_Channels_s.Validated
        ErrorProvider1.SetError(sender, "") ' remove any 
        Dim Stx As String = sender.text
        Dim d As Double = CDbl(sender.Text)
        Dim tempd As Double = MyW1(nLST).ChannelOffset
        If d <> MyW1(nLST).ChannelOffset Then
            MyW1(nLST).ChannelOffset = d
        End If

        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Same zero-or-positive rule as the pile offset box.
    ''' </summary>
    Private Sub TXT_Channel_S_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Channels_s.Validating
        Try
            ValidateNumber(sender)
            Dim Tempd As Double
            Tempd = sender.Text
            If Tempd < 0 Then Throw New Exception("Value must be zero or positive")
            Tempd = CDbl(TXT_Channels_s.Text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the beam type from the flag: 3 for a channel and 0 otherwise. For a channel, the
    ''' spacing controls follow the wall's UseDoubleChannel; otherwise all channel controls are
    ''' hidden, the double-channel check included.
    ''' </summary>
    Private Sub CHK_IsChannel_Click(IsChannel As Object)

        'now hide/enable appropriate options

        If IsChannel Then
            MyW1(nLST).Beam.Type = 3
            EnableDoubleChannelItems(MyW1(nLST).UseDoubleChannel)
        Else
            MyW1(nLST).Beam.Type = 0 ' initialize to 0 (not to 1 which means Wall Properties)

            EnableChannelItems(False)

        End If
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Click stores the choice on the wall, and the visibility change is left to CheckedChanged,
    ''' which also fires when code sets Checked.
    ''' </summary>
    Private Sub CHK_UseDoubleChannel_Click(sender As Object, e As EventArgs) Handles CHK_UseDoubleChannel.Click
        MyW1(nLST).UseDoubleChannel = CHK_UseDoubleChannel.Checked
        Me.Invalidate()
    End Sub
    Private Sub CHK_UseDoubleChannel_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseDoubleChannel.CheckedChanged
        EnableDoubleChannelItems(CHK_UseDoubleChannel.Checked)
    End Sub
    ''' <summary>
    ''' Shows or hides every channel control, the double-channel check included.
    ''' </summary>
    Public Sub EnableChannelItems(ByRef tempB As Boolean)
        CHK_UseDoubleChannel.Visible = tempB
        TXT_Channels_s.Visible = tempB
        LAB_DX50.Visible = tempB
        Label78.Visible = tempB
    End Sub
    ''' <summary>
    ''' Leaves the double-channel check visible and toggles only the spacing box and its two labels.
    ''' </summary>
    Public Sub EnableDoubleChannelItems(ByRef tempB As Boolean)

        TXT_Channels_s.Visible = tempB
        LAB_DX50.Visible = tempB
        Label78.Visible = tempB
    End Sub

    ''' <summary>
    ''' The list index is not clamped here, so with no selection MyW1(-1) throws and the catch
    ''' leaves the wall unchanged.
    ''' </summary>
    Private Sub CHK_SP_ClaysIgnore_Click(sender As Object, e As EventArgs) Handles CHK_SP_ClaysIgnore.Click
        Try
            nLST = LST.SelectedIndex
            MyW1(nLST).SP_ClaysIgnore = CHK_SP_ClaysIgnore.Checked
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The four menu items share this handler and differ only in the multiplier held in Tag. A
    ''' negative Tag resets the passive width to S; otherwise the result is Tag times the width,
    ''' capped at S and rounded to three decimals. With Tag 3, width 0.6 and S 2.5 the result is
    ''' 1.8; with width 1 it is 3, capped to 2.5.
    ''' </summary>
    Private Sub SpassiveSWallToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Spassive3XDSWallToolStripMenuItem.Click, Spassive20DSwallToolStripMenuItem.Click, SpassiveSWallToolStripMenuItem.Click, Spassive25DSwallToolStripMenuItem.Click
        Try
            Dim Sp As Double = MyW1(nLST).Spass
            Dim S As Double = MyW1(nLST).S
            Dim Spnew As Double = Sp
            Dim D As Double = CDbl(sender.Tag)
            If D < 0 Then
                Spnew = S
            Else
                Dim W As Double = MyW1(nLST).W
                ' When reinforcement is used and section 0 has Type 0, the width comes from that
                ' section's Bf scaled by ConvDX instead of the wall's W.
                If MyW1(nLST).UseReinforcement = True Then
                    If MyW1(nLST).Diaphragm(0).Type = 0 Then
                        W = MyW1(nLST).Diaphragm(0).Bf * Project3D.GeneralInfo.ConvDX
                    End If
                End If


                Spnew = D * W
                Spnew = Min(Spnew, S)
            End If


            MyW1(nLST).Spass = Round(Spnew, 3)
            TXT_Spas.Text = MyW1(nLST).Spass

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Chooses three availability flags from the wall type and passes them to the three-argument
    ''' overload. Wall types not listed leave all three False.
    ''' </summary>
    Private Sub EnablePassiveStools(ByRef MyW As Wall)
        'Purpose: Allocates availability of options on the basis of current values of W1
        ' added 20191101 so as to create exception for Discrete pile model
        Dim W, BP, PWB As Boolean

        Select Case MyW.WallType
            Case 0 ' Diaphragm wall, No Plate
                ' For type 0 the first flag follows UseReinforcement and BP is its opposite,
                ' unless the class index is WALL_TYPE_TimberPiles, which forces BP off.
                PWB = MyW.UseReinforcement
                BP = Not PWB
                W = True
                If MyW.WallTypeClassIndex = WALL_TYPE_TimberPiles Then ' Discrete pile models
                    W = True
                    BP = False ' not treated as box pile
                End If

            Case 3, 5, 7 ' secant pile
                PWB = True
                BP = False
                W = True

            Case 1, 2, 4 ' anchored wall, Cantilever wall, Free earth support wall
                W = True
                PWB = False
                BP = False

        End Select
        EnablePassiveStools(PWB, W, BP)

    End Sub
End Class
End Namespace
