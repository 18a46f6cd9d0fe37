' Handles the prestressed reinforcement inputs of the concrete section selected in
' LST_ConcreteSections, writing each value into that section's PRS object in MyC1. Each text box
' parses and range-checks its entry in a Validating handler, which stores it on success or cancels
' and shows the error through ErrorProvider1. The shared Validated handler runs only when that
' check passes; it then clears the error and rebuilds the detailed section. Clicking or deleting
' rows in DGV_PrestressedBars changes the PrestressStrands list and then redraws the grid from
' that list.
Namespace DEEPEX2014
Partial Public Class FRM_ConcreteSectionsNew
    Inherits System.Windows.Forms.Form

    '--------------------------------
    ' Estructura de hormigón
    '--------------------------------


    Private Sub DGV_PrestressBars_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_PrestressedBars.CellContentClick
        ' Any error in this handler is skipped and execution continues with the next statement, so
        ' a failure part way through can leave the strand unchanged while the grid and drawing
        ' still refresh.
        On Error Resume Next

        ' Only clicks in column 1 act; clicks in other columns do nothing.
        Select Case e.ColumnIndex
            Case 1
                Dim X As Integer = LST_ConcreteSections.SelectedIndex
                Dim Y As Integer = e.RowIndex
                ' The edit form receives the strand at the clicked row together with the prestress
                ' material picked in CBX_MAT_TYPE_PRESTRESS.
                Dim myDiag3 As New FRM_ReinforcementLayerEdit(MyC1(X).PRS.PrestressStrands(Y), MOD_PrestressedReinforcement.PrestressedReinforcements(CBX_MAT_TYPE_PRESTRESS.SelectedIndex))
                ' The detailed section is reset and the grid is rebuilt after the edit form is
                ' created, so both reflect any change it makes to the strand.
                ResetDetailedSection(X)
                UpdatePrestressUserGrid(MyC1(X), DGV_PrestressedBars)
                Invalidate() ' refresh everything
        End Select
    End Sub

    Private Sub DGV_PrestressBars_RowDeleted(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_PrestressedBars.UserDeletedRow
        ' With error skipping, a bad index leaves the list untouched but the grid is still
        ' rebuilt, which brings the rows back in line with the list.
        On Error Resume Next
        Dim SelectedIndexC As Integer = LST_ConcreteSections.SelectedIndex
        ' This relies on grid rows matching PrestressStrands one to one and in the same order. The
        ' deleted row's index, taken before the grid dropped it, picks the strand to remove.
        MyC1(SelectedIndexC).PRS.PrestressStrands.RemoveAt(deletingRowIndex)
        ' Rebuilding the grid from the list keeps rows and strands in the same order for the next
        ' deletion.
        UpdatePrestressUserGrid(MyC1(SelectedIndexC), DGV_PrestressedBars)
        PIC_Draw1.Invalidate()
    End Sub

    Private Sub TXT_PrestressD_Validated(sender As Object, e As EventArgs) Handles TXT_PrestressB.Validated, TXT_Prestress_Nx.Validated, TXT_Prestress_Dx.Validated, TXT_Prestress_Ny.Validated, TXT_PRS_ti.Validated, TXT_PRS_td.Validated, TXT_PRS_tf.Validated, TXT_PRS_CE.Validated, TXT_PRS_H.Validated, TXT_PRS_JACK_MAX_P.Validated
        ' Validated fires only after Validating succeeded, so any earlier error mark on this box
        ' can be cleared here.
        ErrorProvider1.SetError(sender, "")
        With LST_ConcreteSections
            ' The value has already been stored by the matching Validating handler, so the
            ' detailed section is rebuilt from the updated PRS data.
            ResetDetailedSection(.SelectedIndex)
        End With
        Invalidate() ' refresh everything
    End Sub

    Private Sub TXT_Prestress_Dx_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_Prestress_Dx.Validating
        ' An exception from ValidateNumber or from converting the text to a number reaches the
        ' Catch block, which cancels the event so focus stays on the box and the message is shown
        ' beside it.
        Try
            ValidateNumber(sender)
            Dim Val1 As Double = sender.Text
            Dim Val2 As Double = TXT_Prestress_Dx.Text
            MyC1(LST_ConcreteSections.SelectedIndex).PRS.PrestressBar_D = Val2
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_PrestressB_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_PrestressB.Validating
        Try
            ValidateNumber(sender)
            Dim Val1 As Double = sender.Text
            Dim Val2 As Double = TXT_PrestressB.Text
            MyC1(LST_ConcreteSections.SelectedIndex).PRS.PrestressBar_B = Val2
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_PrestressNx_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_Prestress_Nx.Validating
        Try
            ValidateNumber(sender)
            Dim Val1 As Double = sender.Text
            ' Assigning the text to an Integer rounds it, so "2.7" is stored as 3, and "2.5"
            ' becomes 2 because Visual Basic rounds halves to even.
            Dim Val2 As Integer = TXT_Prestress_Nx.Text
            MyC1(LST_ConcreteSections.SelectedIndex).PRS.PrestressSet_NbarsX = Val2
            ' The rounded count is written back to the box so the displayed value matches the
            ' stored one.
            sender.Text = Val2
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_PrestressNy_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_Prestress_Ny.Validating
        Try
            ValidateNumber(sender)
            Dim Val1 As Double = sender.Text
            Dim Val2 As Integer = TXT_Prestress_Ny.Text
            MyC1(LST_ConcreteSections.SelectedIndex).PRS.PrestressSet_NbarsY = Val2
            sender.Text = Val2
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_PRS_ce_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_PRS_CE.Validating
        Try
            ' ValidatePositiveNumber is used here in place of ValidateNumber, so these time and
            ' coefficient inputs go through the positive-number check.
            ValidatePositiveNumber(sender)
            Dim Val1 As Double = sender.Text
            Dim Val2 As Double = TXT_PRS_CE.Text
            MyC1(LST_ConcreteSections.SelectedIndex).PRS.CE = Val2
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_PRS_ti_validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_PRS_ti.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim Val1 As Double = sender.Text
            Dim Val2 As Double = TXT_PRS_ti.Text
            MyC1(LST_ConcreteSections.SelectedIndex).PRS.ti = Val2
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_PRS_tf_validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_PRS_tf.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim Val1 As Double = sender.Text
            Dim Val2 As Double = TXT_PRS_tf.Text
            MyC1(LST_ConcreteSections.SelectedIndex).PRS.tf = Val2
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_PRS_td_validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_PRS_td.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim Val1 As Double = sender.Text
            Dim Val2 As Double = TXT_PRS_td.Text
            MyC1(LST_ConcreteSections.SelectedIndex).PRS.td = Val2
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_PRS_h_validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_PRS_H.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim Val1 As Double = sender.Text
            ' Entries above 100 are capped: typing 150 rewrites the box to "100", and 100 is
            ' stored.
            If Val1 > 100 Then TXT_PRS_H.Text = "100"
            Dim Val2 As Double = TXT_PRS_H.Text
            MyC1(LST_ConcreteSections.SelectedIndex).PRS.H = Val2
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub CHK_PRS_JackLimit_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_PRS_JackLimit.CheckedChanged
        ' CheckedChanged also fires when Checked is set from code, so the jack-percentage panel
        ' stays in step with the box however it changes.
        PAN_PRS_JACK_MAX.Visible = CHK_PRS_JackLimit.Checked
    End Sub

    Private Sub CHK_PRS_JackLimit_Click(sender As Object, e As EventArgs) Handles CHK_PRS_JackLimit.Click
        ' Click fires only on user action, so the model is written only for user changes; the
        ' guard skips the write when no section is selected, since SelectedIndex is then -1.
        If LST_ConcreteSections.SelectedIndex < 0 Then Exit Sub
        MyC1(LST_ConcreteSections.SelectedIndex).PRS.jackAtStressLimit = CHK_PRS_JackLimit.Checked
    End Sub

    Private Sub TXT_PRS_JACK_MAX_P_validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_PRS_JACK_MAX_P.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim Val1 As Double = sender.Text
            ' Same cap as the H field: any entry above 100 is replaced by 100 before it is stored
            ' as jackPercentage.
            If Val1 > 100 Then TXT_PRS_JACK_MAX_P.Text = "100"
            Dim Val2 As Double = TXT_PRS_JACK_MAX_P.Text
            MyC1(LST_ConcreteSections.SelectedIndex).PRS.jackPercentage = Val2
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


End Class
End Namespace
