' Handles the events of a pile-section editing form: a grid whose column 1 picks a section by name
' from DGV_Section, whose column 3 checkbox flags a row as IsTampered against the row above, and
' whose button column opens a section editor, plus validation of the length, position and angle
' text boxes. Grid handlers act only while enableChanges is True and record their choices in
' MySPTemp.Li, indexed by grid row, storing IsTampered and PreviousSection. A row may be flagged
' only when it and the row above are both SectionType 4, or both SectionType 3 with
' getSteelBeamType 1. Most handlers finish with GraphicsUpdate to redraw. Each Validating handler
' turns any exception into e.Cancel plus an ErrorProvider1 message, and the matching Validated
' handler clears that message.
Imports DEEPEX2014.ModMain
Imports System.ComponentModel
Imports System.Math
Imports MathNet.Numerics.Random

Namespace DEEPEX2014
Partial Public Class FRM_HelicalPileSupport

    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Routes a click by column: a button column opens the section editor, column 3 toggles the
    ''' IsTampered flag, and any other column refreshes the checkboxes and the drawing.
    ''' </summary>
    Friend Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        If enableChanges Then
            Dim dataGrid As Object = CType(sender, DataGridView)

            Dim id As Integer
            ' An empty section cell gives id 0. Otherwise id is the name's position in
            ' DGV_Section.Items, which is -1 if the name is not in that list.
            If DataGridView1.Rows(e.RowIndex).Cells(1).Value = "" Then
                id = 0
            Else
                id = DGV_Section.Items.IndexOf(DataGridView1.Rows(e.RowIndex).Cells(1).Value)
            End If

            'check is current column is button
            If TypeOf dataGrid.Columns(e.ColumnIndex) Is DataGridViewButtonColumn Then
                Dim nStarting As Integer = 1
                ' The grid is rebuilt and the form disposed right after this is created, so grid
                ' names and section types may differ from the ones the user saw before the click.
                Dim g As New FRM_ConcreteSectionsNew(nStarting, id)

                Call InitiateDataGrid()

                g.Dispose()

                Call UpdateCheckboxStatus()
                ' updateFormToPile runs before the loop, so the loop below checks MySP.Li as
                ' rebuilt from the refreshed grid.
                Call updateFormToPile()
                Dim ncount As Integer = MySP.Li.Count
                ' Clears IsTampered on any row whose pair with the row above no longer qualifies,
                ' since the edit may have changed a section's type. Example with three rows: row
                ' index 2 flagged, row 1 SectionType 3 with beam type 1, row 2 SectionType 3 with
                ' beam type 2, so the flag is cleared.
                For iSec As Integer = 1 To ncount
                    ' Skipping index 0 keeps iSec - 2 from going negative. The first row has no
                    ' row above to taper from.
                    If MySP.Li(iSec - 1).IsTampered = True And
                (iSec - 1) <> 0 Then

                        ' Two SectionType 4 neighbours keep the flag as it is, so this branch is
                        ' empty on purpose.
                        If (Project3D.NonHelicalSections(MySP.Li(iSec - 1).NonHelicalIndex).SectionType = 4 And
                        Project3D.NonHelicalSections(MySP.Li(iSec - 2).NonHelicalIndex).SectionType = 4) Then


                        ElseIf (Project3D.NonHelicalSections(MySP.Li(iSec - 1).NonHelicalIndex).SectionType = 3 And
                        Project3D.NonHelicalSections(MySP.Li(iSec - 2).NonHelicalIndex).SectionType = 3) Then


                            ' Two SectionType 3 neighbours keep the flag only if both have
                            ' getSteelBeamType 1.
                            If (Project3D.NonHelicalSections(MySP.Li(iSec - 1).NonHelicalIndex).getSteelBeamType = 1 And
                        Project3D.NonHelicalSections(MySP.Li(iSec - 2).NonHelicalIndex).getSteelBeamType = 1) Then


                            Else
                                MySP.Li(iSec - 1).IsTampered = False

                            End If

                        Else
                            ' Any other pairing of types, such as 4 above 3, cannot carry the
                            ' flag.
                            MySP.Li(iSec - 1).IsTampered = False
                        End If
                    End If

                Next iSec


                Call GraphicsUpdate()

            ElseIf e.ColumnIndex = 3 Then

                Dim currentCell As DataGridViewCheckBoxCell = DataGridView1.Rows(e.RowIndex).Cells(3)

                Dim newCell As DataGridViewCheckBoxCell = DataGridView1(e.ColumnIndex, e.RowIndex)
                If newCell.EditedFormattedValue <> DataGridView1.Rows(e.RowIndex).Cells(3).EditedFormattedValue Then
                    MessageBox.Show(newCell.EditedFormattedValue.ToString)
                End If
                ' The first row, or a row with no section, has nothing to pair with, so the
                ' instructions dialog opens and no flag is stored.
                If DataGridView1.Rows(e.RowIndex).Cells(1).Value = "" Or e.RowIndex = 0 Then


                    Dim b As FRM_TaperedInstructions
                    b = New FRM_TaperedInstructions
                    b.ShowDialog()
                    b.Dispose()

                Else
                    ' If the row above has no section, the user is shown the instructions instead
                    ' of a flag being stored.
                    If DataGridView1.Rows(e.RowIndex - 1).Cells(1).Value <> "" Then
                        ' Indexes come from DGV_Section.Items and are used directly on
                        ' Project3D.NonHelicalSections, so the two lists must stay in the same
                        ' order.
                        Dim nSec As Integer = DGV_Section.Items.IndexOf(DataGridView1.Rows(e.RowIndex).Cells(1).Value)
                        Dim nSecPrevious As Integer = DGV_Section.Items.IndexOf(DataGridView1.Rows(e.RowIndex - 1).Cells(1).Value)

                        If Project3D.NonHelicalSections(nSec).SectionType = 3 And
                           Project3D.NonHelicalSections(nSecPrevious).SectionType = 3 Then

                            If Project3D.NonHelicalSections(nSec).getSteelBeamType = 1 And
                           Project3D.NonHelicalSections(nSecPrevious).getSteelBeamType = 1 Then

                                ' EditedFormattedValue holds the checkbox state the user is
                                ' setting, which may not yet be committed to Value. A cleared flag
                                ' also resets PreviousSection to 0.
                                If DataGridView1.Rows(e.RowIndex).Cells(3).EditedFormattedValue = True Then
                                    MySPTemp.Li(e.RowIndex).IsTampered = True
                                    MySPTemp.Li(e.RowIndex).PreviousSection = nSecPrevious
                                    GraphicsUpdate()
                                Else
                                    MySPTemp.Li(e.RowIndex).IsTampered = False
                                    MySPTemp.Li(e.RowIndex).PreviousSection = 0

                                End If
                            Else
                                ' Both sections are SectionType 3, but at least one lacks
                                ' getSteelBeamType 1, so the flag is refused.
                                Dim b As FRM_TaperedInstructions
                                b = New FRM_TaperedInstructions
                                b.ShowDialog()
                                b.Dispose()


                            End If


                        ElseIf Project3D.NonHelicalSections(nSec).SectionType = 4 And
                        Project3D.NonHelicalSections(nSecPrevious).SectionType = 4 Then

                            If DataGridView1.Rows(e.RowIndex).Cells(3).EditedFormattedValue = True Then
                                MySPTemp.Li(e.RowIndex).IsTampered = True
                                MySPTemp.Li(e.RowIndex).PreviousSection = nSecPrevious
                                GraphicsUpdate()
                            Else
                                MySPTemp.Li(e.RowIndex).IsTampered = False
                                MySPTemp.Li(e.RowIndex).PreviousSection = 0
                            End If
                        Else

                            Dim b As FRM_TaperedInstructions
                            b = New FRM_TaperedInstructions
                            b.ShowDialog()
                            b.Dispose()

                        End If
                    Else
                        Dim b As FRM_TaperedInstructions
                        b = New FRM_TaperedInstructions
                        b.ShowDialog()
                        b.Dispose()
                    End If
                End If

                Call GraphicsUpdate()

                DataGridView1.Invalidate()

            Else
                Call UpdateCheckboxStatus()
                Call GraphicsUpdate()

            End If
        End If
    End Sub


    ''' <summary>
    ''' The grid reuses one editing control across edits, so the handler is removed before it is
    ''' added again. This keeps each committed choice from firing more than once.
    ''' </summary>
    Private Sub DataGridView1_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        If DataGridView1.CurrentCell.ColumnIndex = 1 Then

            ' Detach any previous event
            Dim cmb As ComboBox = CType(e.Control, ComboBox)
            If cmb IsNot Nothing Then
                RemoveHandler cmb.SelectionChangeCommitted, AddressOf ComboBox_SelectionchangeCommitted
                AddHandler cmb.SelectionChangeCommitted, AddressOf ComboBox_SelectionchangeCommitted

            End If
        End If
    End Sub
    ''' <summary>
    ''' Fires when a section name is committed in column 1, before the grid finishes its edit.
    ''' </summary>
    Private Sub ComboBox_SelectionchangeCommitted(sender As Object, e As EventArgs)

        Dim cmb As ComboBox = sender

        Dim id As Integer
        id = cmb.SelectedIndex

        ' Runs only when a row follows the current one. With 4 items and the edit on row 3, Count
        ' - 1 = 3 is not greater than 3, so nothing below is touched.
        If MySPTemp.Li.Count - 1 > DataGridView1.CurrentCell.RowIndex Then

            ' Only the newly chosen type is checked. Choosing SectionType 3 with beam type 2, or
            ' any type other than 3 or 4, clears the next row's flag and unticks its checkbox,
            ' because that row can no longer taper from this section.
            If Project3D.NonHelicalSections(cmb.SelectedIndex).SectionType = 3 Then

                If Project3D.NonHelicalSections(cmb.SelectedIndex).getSteelBeamType <> 1 Then
                    MySPTemp.Li(DataGridView1.CurrentCell.RowIndex + 1).IsTampered = False
                    DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex + 1).Cells(3).Value = False
                End If
            ElseIf Project3D.NonHelicalSections(cmb.SelectedIndex).SectionType = 4 Then
            Else
                MySPTemp.Li(DataGridView1.CurrentCell.RowIndex + 1).IsTampered = False
                DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex + 1).Cells(3).Value = False
            End If


        End If


        ' Writes the choice into the cell at once so UpdateCheckboxStatus and GraphicsUpdate see
        ' the new section before the edit ends.
        DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(1).Value = cmb.SelectedItem
        Call UpdateCheckboxStatus()
        Call GraphicsUpdate()
    End Sub

    ''' <summary>
    ''' Runs for every cell change in any column. It pushes form values into the pile model before
    ''' redrawing, alongside dataGridView1_CellValueChanged, which handles the same event.
    ''' </summary>
    Friend Sub CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If enableChanges Then

            Call updateFormToPile()
            GraphicsUpdate()

        End If
    End Sub

    Private Sub ScaleToFit_CheckedChanged(sender As Object, e As EventArgs) Handles ScaleToFit.CheckedChanged
        Call GraphicsUpdate()
    End Sub

    Private Sub NH_TXT_Lfree_Validated(sender As Object, e As EventArgs) Handles NH_TXT_Lfree.Validated
        ' Validated fires only when Validating was not cancelled, so this clears any message left
        ' by an earlier failed entry.
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub NH_TXT_Lfix_Validated(sender As Object, e As EventArgs) Handles NH_TXT_Lfix.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub NH_TXT_Angle_Validated(sender As Object, e As EventArgs) Handles NH_TXT_Angle.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub NH_TXT_Z_Validated(sender As Object, e As EventArgs) Handles NH_TXT_Z.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub NH_TXT_X_Validated(sender As Object, e As EventArgs) Handles NH_TXT_X.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ' Validating tests and related actions 
    Private Sub NH_TXT_Lfree_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NH_TXT_Lfree.Validating
        ' Any exception from ValidatePositiveNumber, or from converting Text to Double below,
        ' reaches the Catch, which cancels focus change and shows the message.
        Try
            Call ValidatePositiveNumber(sender)
            Dim Loutput As Double
            Loutput = sender.Text

            Dim msg As String
            Dim Title As String
            Title = MyProgName & ":  Warning"
            If LangNumber = 1 Then Title = MyProgName & ":  Avviso"

            Dim style As MsgBoxStyle
            Dim response As Integer


            ' The suggested minimum depends on the unit system. UnitSystem 1 compares against 5 ft
            ' and other systems against 1.5 m. Declining the suggestion keeps the entered value.
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
                If Loutput < 5 Then

                    msg = "NOTE: Typical pile free lengths >= 5 ft " & vbCrLf
                    msg = msg & "Do you want to use 5 ft?"
                    ' LangNumber 1 swaps in the Italian message text while the same test applies.
                    If LangNumber = 1 Then
                        msg = "Normalmente la lunghezza del trefolo è >=5 ft." & vbCrLf
                        msg = msg & "Si vuole impostare 5 ft ?"
                    End If

                    style = MsgBoxStyle.YesNo
                    response = MsgBox(msg, style, Title)
                    If response = vbYes Then

                        sender.Text = 5
                        Loutput = 5
                    End If
                End If
            Else 'Metric System

                If Loutput < 1.5 Then
                    msg = "NOTE: Typicalfree lengths >= 1.5 m " & vbCrLf
                    msg = msg & "Do you want to use 1.5 m?"
                    If LangNumber = 1 Then
                        msg = "Normalmente la lunghezza del trefolo è >= 1.5 m." & vbCrLf
                        msg = msg & "Si vuole impostare 1.5 m ?"
                    End If

                    style = MsgBoxStyle.YesNo
                    response = MsgBox(msg, style, Title)
                    If response = vbYes Then
                        sender.Text = 1.5
                        Loutput = 1.5
                    End If
                End If
            End If
            ' A floor that applies whatever the user answered. An entry of 0.05 m that is declined
            ' at the 1.5 m prompt still becomes 0.1.
            If Loutput < 0.1 Then sender.text = 0.1
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    Private Sub NH_TXT_Lfix_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NH_TXT_Lfix.Validating
        Try
            Call ValidatePositiveNumber(sender)


            Dim Loutput As Double
            Loutput = sender.Text

            Dim msg As String
            Dim Title As String
            Title = MyProgName & ":  Warning"
            If LangNumber = 1 Then Title = MyProgName & ":  Avviso"

            ' Max maps SelectedIndex -1 (nothing selected) to anchor 0. The minimum is rounded to
            ' two places, so 3.456 becomes 3.46.
            Dim Lfix_Min As Double = Math.Round(Project3D.HelicalAnchors(Max(CBX_Index.SelectedIndex, 0)).Return_MinFixedLength, 2)

            If Loutput < Lfix_Min Then

                msg = "For the current helical section the minimum length is >= " & Lfix_Min & " " & Project3D.GeneralInfo.UnitL & vbCrLf


                If LangNumber = 1 Then
                    msg = "Normalmente la lunghezza del bulbo è >= " & Lfix_Min & " " & Project3D.GeneralInfo.UnitL & vbCrLf

                End If

                Dim response As Integer
                ' The answer is not used. The text is raised to Lfix_Min whatever button is
                ' pressed, so an entry of 2 with a minimum of 3.46 becomes 3.46.
                response = MsgBox(msg, MsgBoxStyle.YesNo)
                sender.Text = Lfix_Min
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub NH_TXT_Z_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NH_TXT_Z.Validating
        Try
            Call ValidateNumber(sender)
            Dim ElevOutput As Double
            ElevOutput = sender.Text
            Dim LatOutput As Double
            LatOutput = TXT_Z.Text
            ' The range check against MyZmin and MyZmax runs only while TXT_Z is enabled. The
            ' bounds in the message are rounded to two places, but the comparison uses the
            ' unrounded values.
            If TXT_Z.Enabled = True Then
                If ElevOutput < MyZmin Or ElevOutput > MyZmax Then
                    Throw New System.Exception("Elev. must be between " & Math.Round(MyZmin, 2) & " & " & Math.Round(MyZmax, 2))
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub NH_TXT_X_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NH_TXT_X.Validating
        Try
            Call ValidateNumber(sender)
            Dim LongOutput As Double
            LongOutput = sender.Text
            Dim LatOutput As Double
            LatOutput = TXT_Z.Text

            ' Same pattern as elevation: X is checked against MyXmin and MyXmax only while TXT_X
            ' is enabled.
            If TXT_X.Enabled = True Then
                If LongOutput < MyXmin Or LongOutput > MyXmax Then
                    Throw New System.Exception("X must be between " & Math.Round(MyXmin, 2) & " & " & Math.Round(MyXmax, 2))
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub NH_TXT_Angle_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NH_TXT_Angle.Validating
        Dim Output As Double
        Dim Message As String
        Dim response As Integer

        Dim minAngle As Double = 0
        ' minAngle now is 0 deg from horizontal
        Dim MaxAngle As Double = 180.0

        Try
            ' ValidateNumber runs first, so a non-numeric entry fails before any range check.
            Call ValidateNumber(sender)
            Output = sender.Text
            ' Exactly 90 is accepted at once and skips the near-vertical prompt below.
            If Output = 90.0 Then Exit Sub

            ' Angles outside 0 to 180 are rejected. The MsgBox shows the problem and the throw
            ' cancels validation and sets the ErrorProvider text.
            If Output < minAngle Or Output > MaxAngle Then
                Message = "NOTE: Angle has to be between " & minAngle & " deg " & MaxAngle & " deg"
                Call MsgBox(Message, MsgBoxStyle.OkOnly, MyProgName & ": INVALID ANGLE")
                Throw New Exception(Message)

            End If

            ' Strict bounds mean 80 and 100 pass silently, while values such as 85 or 95.5 ask for
            ' confirmation. Cancel throws, so focus stays in the box.
            If Output < 90.0 + 10.0 And Output > 90.0 - 10.0 Then
                Message = "NOTE: Support is nearly vertical!" & vbCrLf
                Message &= "Do you want to keep this value?"
                response = MsgBox(Message, MsgBoxStyle.OkCancel, MyProgName & ": NEAR VERTICAL ANGLE")
                If response <> vbOK Then
                    Throw New Exception("NEAR VERTICAL ANGLE")
                End If

            End If

            If Output < -90.0 - 10.0 And Output > -90.0 + 10.0 Then
                Message = "NOTE: Support is nearly vertical!" & vbCrLf
                Message = "Do you want to keep this value?"
                response = MsgBox(Message, MsgBoxStyle.OkCancel, MyProgName & ": NEAR VERTICAL ANGLE")
                If response <> vbOK Then
                    Throw New Exception("NEAR VERTICAL ANGLE")
                End If

            End If

            If Output < 270.0 + 10.0 And Output > 270.0 - 10.0 Then
                Message = "NOTE: Support is nearly vertical!" & vbCrLf
                Message = "Do you want to keep this value?"
                response = MsgBox(Message, MsgBoxStyle.OkCancel, MyProgName & ": NEAR VERTICAL ANGLE")
                If response <> vbOK Then
                    Throw New Exception("NEAR VERTICAL ANGLE")
                End If

            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Index 1 shows the driven panel, and indexes 0 and 2 show the caisson panel. Any other index,
    ''' including -1, hides both.
    ''' </summary>
    Private Sub CBX_PileTypeMethod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_PileTypeMethod.SelectedIndexChanged

        Dim isDriven As Boolean = False
        Dim isCaisson As Boolean = False
        If CBX_PileTypeMethod.SelectedIndex = 1 Then isDriven = True
        If CBX_PileTypeMethod.SelectedIndex = 0 Or CBX_PileTypeMethod.SelectedIndex = 2 Then isCaisson = True

        Me.PAN_DrivenTypes.Visible = isDriven
        Me.PAN_CAISSON.Visible = isCaisson


    End Sub

    ''' <summary>
    ''' Ends the checkbox edit on mouse release for data rows (RowIndex -1 is the header), so the
    ''' value is committed without leaving the cell.
    ''' </summary>
    Private Sub DataGridView1_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseUp
        If e.ColumnIndex = 3 And e.RowIndex <> -1 Then

            DataGridView1.EndEdit()
        End If
    End Sub


    ''' <summary>
    ''' Checkbox cells stay dirty until the cell loses focus. Committing here makes CellValueChanged
    ''' fire on each click.
    ''' </summary>
    Public Sub dataGridView1_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DataGridView1.CurrentCellDirtyStateChanged
        If DataGridView1.IsCurrentCellDirty Then

            ' This fires the cell value changed handler below
            DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' Applies the same pairing rule as the column 3 branch of CellContentClick, but reports a
    ''' refused pair with an error box instead of the instructions form.
    ''' </summary>
    Public Sub dataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If enableChanges Then
            If e.ColumnIndex = 3 Then

                Dim currentCell As DataGridViewCheckBoxCell = DataGridView1.Rows(e.RowIndex).Cells(3)

                Dim newCell As DataGridViewCheckBoxCell = DataGridView1(e.ColumnIndex, e.RowIndex)

                ' Both operands read the same cell, so this comparison is between one value and
                ' itself.
                If newCell.EditedFormattedValue <> DataGridView1.Rows(e.RowIndex).Cells(3).EditedFormattedValue Then
                    MessageBox.Show(newCell.EditedFormattedValue.ToString)
                End If
                ' Row 0 or an empty section cannot be paired with a row above, so the user gets
                ' the error and no flag is written.
                If DataGridView1.Rows(e.RowIndex).Cells(1).Value = "" Or e.RowIndex = 0 Then
                    MessageBox.Show("Both current and previous section must be a steel Pipe type section", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                Else
                    If DataGridView1.Rows(e.RowIndex - 1).Cells(1).Value <> "" Then
                        Dim nSec As Integer = DGV_Section.Items.IndexOf(DataGridView1.Rows(e.RowIndex).Cells(1).Value)
                        Dim nSecPrevious As Integer = DGV_Section.Items.IndexOf(DataGridView1.Rows(e.RowIndex - 1).Cells(1).Value)


                        ' A qualifying pair of SectionType 3 rows needs all four tests true here
                        ' in one condition, while CellContentClick nests them.
                        If Project3D.NonHelicalSections(nSec).SectionType = 3 And
                           Project3D.NonHelicalSections(nSecPrevious).SectionType = 3 And
                           Project3D.NonHelicalSections(nSec).getSteelBeamType = 1 And
                           Project3D.NonHelicalSections(nSecPrevious).getSteelBeamType = 1 Then

                            If DataGridView1.Rows(e.RowIndex).Cells(3).EditedFormattedValue = True Then
                                MySPTemp.Li(e.RowIndex).IsTampered = True
                                MySPTemp.Li(e.RowIndex).PreviousSection = nSecPrevious
                                GraphicsUpdate()
                            Else
                                MySPTemp.Li(e.RowIndex).IsTampered = False
                                MySPTemp.Li(e.RowIndex).PreviousSection = 0
                                GraphicsUpdate()
                            End If

                        ElseIf Project3D.NonHelicalSections(nSec).SectionType = 4 And
                        Project3D.NonHelicalSections(nSecPrevious).SectionType = 4 Then
                            If DataGridView1.Rows(e.RowIndex).Cells(3).EditedFormattedValue = True Then
                                MySPTemp.Li(e.RowIndex).IsTampered = True
                                MySPTemp.Li(e.RowIndex).PreviousSection = nSecPrevious
                                GraphicsUpdate()
                            Else
                                MySPTemp.Li(e.RowIndex).IsTampered = False
                                MySPTemp.Li(e.RowIndex).PreviousSection = 0
                                GraphicsUpdate()
                            End If
                        Else

                            MessageBox.Show("Both current and previous section must be a steel Pipe type section", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                        End If


                    Else
                        MessageBox.Show("Both current and previous section must be a steel Pipe type section", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
                Call GraphicsUpdate()
                DataGridView1.Invalidate()

            End If
            ' Runs after any change in any column, so checkbox enablement follows section changes
            ' made in column 1 as well.
            Call UpdateCheckboxStatus()

        End If
    End Sub


    ''' <summary>
    ''' The belled caisson dialog is built from MySPTemp and shown modally. The drawing is refreshed
    ''' after it closes so any changes appear.
    ''' </summary>
    Private Sub BTN_EditBell_Click(sender As Object, e As EventArgs) Handles BTN_EditBell.Click
        Dim g As FRM_BelledCaisson
        g = New FRM_BelledCaisson(MySPTemp)

        g.ShowDialog()

        g.Dispose()
        Call GraphicsUpdate()
    End Sub

End Class
End Namespace
