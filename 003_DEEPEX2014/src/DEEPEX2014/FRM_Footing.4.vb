' Handlers on the footing form that edit the shared footing tempFT. They import point load groups
' from a text file, regenerate slab strips and their reinforcement, edit slab springs, and edit
' preferred bar, cover and spacing values. Each grid is kept in index step with a list:
' DGV_LoadGroups with tempFT.MyLoads, DGV_slabsprings with RestrainSlabSprings, and DGV_R with
' SlabStrips, which is rebuilt whole. Text and combo inputs use two events. Validating parses the
' input and writes it to tempFT, or cancels and shows an ErrorProvider message, and Validated
' clears that message.
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Class FRM_Footing
    Inherits System.Windows.Forms.Form

    Private Sub BTN_importPointLoads_Click(sender As Object, e As EventArgs) Handles BTN_importPointLoads.Click
        Dim iline As String()
        Dim nLoad As Integer
        Dim lineando As String
        Dim myOpenFileDialog As New OpenFileDialog
        myOpenFileDialog.ShowDialog()
        ' ShowDialog's result is not checked, so an empty FileName is the only sign that no file
        ' was chosen.
        If myOpenFileDialog.FileName = "" Then Exit Sub

        ' All existing load groups are removed before the file is read. The loop walks backward so
        ' each RemoveAt leaves the lower indexes valid. Grid rows are removed by the same index,
        ' so DGV_LoadGroups must hold exactly one row per group, in the same order.
        For i = tempFT.MyLoads.Count - 1 To 0 Step -1
            DGV_LoadGroups.Rows.RemoveAt(i)
            tempFT.MyLoads.RemoveAt(i)
        Next

        Using L As New System.IO.StreamReader(myOpenFileDialog.FileName)
            ' The first line is treated as a header: its split result is overwritten without being
            ' read, so a data row placed there is never imported.
            lineando = L.ReadLine
            iline = lineando.Split(New String() {" ", " "}, StringSplitOptions.RemoveEmptyEntries)
            While (L.EndOfStream = False)
                lineando = L.ReadLine
                ' Empty entries are dropped, so fields may be separated by any run of spaces or
                ' tabs.
                iline = lineando.Split(New String() {" ", " ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                ' Upper bound 7 means eight fields: name, X, Y, FX, FY, FZ, Mxx, Myy. A line with a
                ' single field or none is skipped. Any other field count stops the import, and groups added
                ' before it stay.
                If iline.GetUpperBound(0) = 7 Then
                    ' For example, "P1 0.5 1.2 0 0 -100 0 0" splits into eight fields, so its
                    ' upper bound is 7 and it becomes one load group.
                    tempFT.AddLoadGroup()
                    tempFT.MyLoads.Last.Name = iline(0)
                    ' CDbl follows the current culture's number format. A field it cannot convert
                    ' throws out of this handler, and groups added before that row stay.
                    tempFT.MyLoads.Last.X = CDbl(iline(1))
                    tempFT.MyLoads.Last.Y = CDbl(iline(2))
                    ' AddLoad receives nSTAGESTOTAL, and the loop writes VAL indexes 0 through
                    ' nSTAGESTOTAL inclusive of the first load. Every one of those nSTAGESTOTAL +
                    ' 1 entries gets the same forces and moments from the row.
                    nLoad = nSTAGESTOTAL
                    tempFT.MyLoads.Last.AddLoad(nLoad)
                    For i = 0 To nLoad
                        tempFT.MyLoads.Last.MyLoads(0).VAL(i).FX = CDbl(iline(3))
                        tempFT.MyLoads.Last.MyLoads(0).VAL(i).FY = CDbl(iline(4))
                        tempFT.MyLoads.Last.MyLoads(0).VAL(i).FZ = CDbl(iline(5))
                        tempFT.MyLoads.Last.MyLoads(0).VAL(i).Mxx = CDbl(iline(6))
                        tempFT.MyLoads.Last.MyLoads(0).VAL(i).Myy = CDbl(iline(7))
                    Next
                    ' The grid row is appended first so that row ii, the new group's index, exists
                    ' when UpdateLoadGroupGridRow fills it.
                    DGV_LoadGroups.Rows.Add()
                    Dim ii As Integer = tempFT.MyLoads.Count - 1
                    UpdateLoadGroupGridRow(tempFT.MyLoads(ii), DGV_LoadGroups, ii)
                ElseIf iline.GetUpperBound(0) > 0 Then
                    MsgBox("wrong dimensions of import table!", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End While
        End Using

    End Sub

    Private Sub BTN_REGEN_REINF_Click(sender As Object, e As EventArgs) Handles BTN_REGEN_REINF.Click
        ' Existing strips are discarded, so any edits made to them are lost on regeneration.
        tempFT.SlabStrips.Clear()
        ' A bottom xx cover of zero is taken to mean the preferred reinforcements were never set.
        ' Defaults are then loaded from the project's general info before the strips are built and
        ' PassStandardReinforcements is called.
        If tempFT.PreferredReinforcements.RBOTxx.C = 0 Then
            tempFT.PreferredReinforcements.SetDefaultPreferredReinforcements(Project3D.GeneralInfo)
        End If
        ' Shape 0 uses the rectangular generator, and any other value uses the any-shape
        ' generator.
        If tempFT.Shape = 0 Then
            tempFT.SlabStrips.AddRange(SlabStripGenerator.GenerateSlabStripsRect(tempFT, -1))
        Else
            tempFT.SlabStrips.AddRange(SlabStripGenerator.GenerateSlabAnyShape(tempFT, -1))
        End If
        SlabStripGenerator.PassStandardReinforcements(tempFT)
        UpdateDVG_SlabStrips(DGV_R, tempFT)
    End Sub
    Private Sub DGV_springs_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_slabsprings.CellContentClick
        Dim i As Integer = e.RowIndex
        Select Case e.ColumnIndex
            ' Column 0 holds the editable name, which is written back in CellValidated; only
            ' column 1 opens the spring dialog.
            Case 0
            Case 1
                Try

                    ' The spring at the clicked row is edited in a modal dialog for stage iSTAGE,
                    ' and its name is copied back to column 0 afterward. Any exception, such as a
                    ' row index with no matching spring, is ignored.
                    Using F As New FRM_slabspring(tempFT.RestrainSlabSprings(i), iSTAGE)
                        F.ShowDialog()
                    End Using
                    DGV_slabsprings(0, i).Value = tempFT.RestrainSlabSprings(i).name
                Catch ex As Exception

                End Try
        End Select
    End Sub
    Private Sub DGV_slabsprings_CellContentValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_slabsprings.CellValidated
        Dim iROW As Integer = e.RowIndex
        Dim iCOL As Integer = e.ColumnIndex
        Select Case iCOL
            Case 0
                ' The cell value goes straight to the spring at the same index, which relies on
                ' grid row iROW matching RestrainSlabSprings(iROW).
                tempFT.RestrainSlabSprings(iROW).name = DGV_slabsprings(0, iROW).Value
        End Select
    End Sub

    Private Sub DVG_slabspring_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_slabsprings.UserDeletedRow

    End Sub

    Private Sub DVG_slabspring_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_slabsprings.UserDeletingRow
        Try
            ' Removes the spring at the row being deleted so the list keeps matching the
            ' grid. Any exception is ignored, and the list is then left unchanged.
            Dim i As Integer = e.Row.Index
            tempFT.RestrainSlabSprings.RemoveAt(i)
        Catch ex As Exception

        End Try
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Copies covers, spacings, bar names and pile cap settings from o into the controls. Setting
    ''' SelectedIndex in code fires SelectedIndexChanged, which shows or hides the user size panel.
    ''' It does not fire SelectionChangeCommitted, so the mode is not written back.
    ''' </summary>
    Private Sub UpdateSlabStripFormData(ByRef o As Footing)
        TXT_CBot_XX.Text = o.PreferredReinforcements.RBOTxx.C
        TXT_Ctop_XX.Text = o.PreferredReinforcements.RTOPxx.C
        TXT_Cbot_YY.Text = o.PreferredReinforcements.RBOTyy.C
        TXT_Ctop_yy.Text = o.PreferredReinforcements.RTOPyy.C
        TXT_RBOT_S_xx.Text = o.PreferredReinforcements.RBOTxx.Space
        TXT_RTOP_S_xx.Text = o.PreferredReinforcements.RTOPxx.Space
        TXT_RBOT_S_yy.Text = o.PreferredReinforcements.RBOTyy.Space
        TXT_RTOP_S_yy.Text = o.PreferredReinforcements.RTOPyy.Space

        UpdateRcbxCombo(CBX_Rbot_xx, o.PreferredReinforcements.RBOTxx.R)
        UpdateRcbxCombo(CBX_Rbot_yy, o.PreferredReinforcements.RBOTyy.R)
        UpdateRcbxCombo(CBX_Rtop_xx, o.PreferredReinforcements.RTOPxx.R)
        UpdateRcbxCombo(CBX_Rtop_yy, o.PreferredReinforcements.RTOPyy.R)

        CBX_PileCapStripMode.SelectedIndex = o.PreferredReinforcements.PileCapStripMode

        TXT_PileStripSize.Text = o.PreferredReinforcements.PileCapWidthUser

    End Sub
    ''' <summary>
    ''' Shows the bar name, or a single space when the name is empty. An exception, such as R being
    ''' Nothing, is ignored and leaves the combo text unchanged.
    ''' </summary>
    Private Sub UpdateRcbxCombo(ByRef c As ComboBox, ByRef R As Rebar)
        Try
            If R.Name <> "" Then
                c.Text = R.Name
            Else
                c.Text = " "
            End If
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Loads the four bar combos using the size standard of the first design section, and sets all
    ''' eight unit labels to that section's UnitD text.
    ''' </summary>
    Private Sub UpdateSlabReinfGeneral()
        Dim ST As Integer = Project3D.DesignSections(0).SizeStandard
        UploadARebarCBX(CBX_Rtop_xx, Rebars, ST)
        UploadARebarCBX(CBX_Rbot_xx, Rebars, ST)
        UploadARebarCBX(CBX_Rtop_yy, Rebars, ST)
        UploadARebarCBX(CBX_Rbot_yy, Rebars, ST)

        LAB_DX1.Text = Project3D.DesignSections(0).ProjectInfo.UnitD
        LAB_DX2.Text = LAB_DX1.Text
        LAB_DX3.Text = LAB_DX1.Text
        LAB_DX4.Text = LAB_DX1.Text
        LAB_DX5.Text = LAB_DX1.Text
        LAB_DX6.Text = LAB_DX1.Text
        LAB_DX7.Text = LAB_DX1.Text
        LAB_DX8.Text = LAB_DX1.Text


    End Sub
    ''' <summary>
    ''' Runs only when Validating was not cancelled, so str matches one of the combo's items. The
    ''' bar is looked up by name and its Ast is copied. On any exception the previous bar and Ast
    ''' stay. The other three bar combos follow the same steps.
    ''' </summary>
    Private Sub CBX_RTop_xx_Validated(sender As Object, e As EventArgs) Handles CBX_Rtop_xx.Validated
        ErrorProvider1.SetError(sender, "")
        Dim str As String = sender.text
        Try
            tempFT.PreferredReinforcements.RTOPxx.R = RebarFrom(Rebars, str)
            tempFT.PreferredReinforcements.RTOPxx.Ast = tempFT.PreferredReinforcements.RTOPxx.R.Ast
        Catch
        End Try
        Invalidate()
    End Sub
    Private Sub CBX_RTop_yy_Validated(sender As Object, e As EventArgs) Handles CBX_Rtop_yy.Validated
        ErrorProvider1.SetError(sender, "")
        Dim str As String = sender.text
        Try
            tempFT.PreferredReinforcements.RTOPyy.R = RebarFrom(Rebars, str)
            tempFT.PreferredReinforcements.RTOPyy.Ast = tempFT.PreferredReinforcements.RTOPyy.R.Ast
        Catch
        End Try
        Invalidate()
    End Sub
    Private Sub CBX_RBOT_xx_Validated(sender As Object, e As EventArgs) Handles CBX_Rbot_xx.Validated
        ErrorProvider1.SetError(sender, "")
        Dim str As String = sender.text
        Try
            tempFT.PreferredReinforcements.RBOTxx.R = RebarFrom(Rebars, str)
            tempFT.PreferredReinforcements.RBOTxx.Ast = tempFT.PreferredReinforcements.RBOTxx.R.Ast
        Catch

        End Try
        Invalidate()
    End Sub
    Private Sub CBX_RBOT_yy_Validated(sender As Object, e As EventArgs) Handles CBX_Rbot_yy.Validated
        ErrorProvider1.SetError(sender, "")
        Dim str As String = sender.text
        Try
            tempFT.PreferredReinforcements.RBOTyy.R = RebarFrom(Rebars, str)
            tempFT.PreferredReinforcements.RBOTyy.Ast = tempFT.PreferredReinforcements.RBOTyy.R.Ast
        Catch

        End Try
        Invalidate()
    End Sub
    ''' <summary>
    ''' Shared by all four bar combos. The typed text must match an item, ignoring case because of
    ''' CompareMethod.Text. A single space, as shown for an empty name, passes only if the list
    ''' holds such an item.
    ''' </summary>
    Private Sub CBX_RTop_Validating(sender As Object, e As CancelEventArgs) Handles CBX_Rbot_xx.Validating,
        CBX_Rbot_yy.Validating, CBX_Rtop_xx.Validating, CBX_Rtop_yy.Validating
        Try
            Dim I, values As Integer
            Dim Currentvalue As String
            Dim enteredvalue As String = sender.Text

            values = sender.Items.Count - 1
            For I = 0 To values
                Currentvalue = sender.Items.Item(I)
                If StrComp(enteredvalue, Currentvalue, CompareMethod.Text) = 0 Then
                    Exit Sub
                End If
            Next
            enteredvalue = "Rebar Designation is not available." & ControlChars.NewLine
            enteredvalue = enteredvalue & "Enter Appropriate Rebar Designation."
            ' The exception is caught just below: validation is cancelled so focus stays in the
            ' combo, and the message appears beside it.
            Throw New Exception(enteredvalue)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Clears the error on Validated for TXT_Ctop_XX, but on Validating for the other three cover
    ''' boxes.
    ''' </summary>
    Private Sub TXT_Ctop_xx_Validated(sender As Object, e As EventArgs) Handles TXT_Ctop_XX.Validated,
        TXT_Ctop_yy.Validating, TXT_Cbot_YY.Validating, TXT_CBot_XX.Validating
        ErrorProvider1.SetError(sender, "")

    End Sub
    ''' <summary>
    ''' All cover and spacing boxes follow this pattern. ValidateNumber runs first, then the text is
    ''' converted with CDbl and stored. Any exception cancels validation and shows its message, so
    ''' the stored value changes only for input that passes both steps.
    ''' </summary>
    Private Sub TXT_Ctop_XX_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Ctop_XX.Validating
        Try
            ValidateNumber(sender)
            Dim v As Double = CDbl(sender.Text)
            tempFT.PreferredReinforcements.RTOPxx.C = v
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Cbot_XX_Validating(sender As Object, e As CancelEventArgs) Handles TXT_CBot_XX.Validating
        Try
            ValidateNumber(sender)
            Dim v As Double = CDbl(sender.Text)
            tempFT.PreferredReinforcements.RBOTxx.C = v
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_CtopYY_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Ctop_yy.Validating
        Try
            ValidateNumber(sender)
            Dim v As Double = CDbl(sender.Text)
            tempFT.PreferredReinforcements.RTOPyy.C = v
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Cbot_YY_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Cbot_YY.Validating
        Try
            ValidateNumber(sender)
            Dim v As Double = CDbl(sender.Text)
            tempFT.PreferredReinforcements.RBOTyy.C = v
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the error on Validated for TXT_RBOT_S_xx, but on Validating for the other three
    ''' spacing boxes.
    ''' </summary>
    Private Sub TXT_RTOP_S_xx_Validated(sender As Object, e As EventArgs) Handles TXT_RTOP_S_xx.Validating,
        TXT_RBOT_S_xx.Validated, TXT_RBOT_S_yy.Validating, TXT_RTOP_S_yy.Validating
        ErrorProvider1.SetError(sender, "")

    End Sub
    ''' <summary>
    ''' Resets the preferred reinforcements to their defaults and refreshes the controls. Existing
    ''' strips are not rebuilt here.
    ''' </summary>
    Private Sub BTN_RegenDefaultR_Click(sender As Object, e As EventArgs) Handles BTN_RegenDefaultR.Click
        tempFT.PreferredReinforcements.SetDefaultPreferredReinforcements(Project3D.GeneralInfo)
        UpdateSlabStripFormData(tempFT)


    End Sub

    Private Sub BTN_RegenStripReinforcements_Click(sender As Object, e As EventArgs) Handles BTN_RegenStripReinforcements.Click
        ' Applies the current preferred reinforcements to the existing strips without regenerating
        ' the strips themselves.
        SlabStripGenerator.PassStandardReinforcements(tempFT)
        CHK_PlaceFullReinforcementAtClose.Checked = True 'set to true automatically.
        UpdateDVG_SlabStrips(DGV_R, tempFT)

    End Sub
    Private Sub TXT_RTOP_S_XX_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RTOP_S_xx.Validating
        Try
            ValidateNumber(sender)
            Dim v As Double = CDbl(sender.Text)
            tempFT.PreferredReinforcements.RTOPxx.Space = v
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_RBOT_S_XX_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RBOT_S_xx.Validating
        Try
            ValidateNumber(sender)
            Dim v As Double = CDbl(sender.Text)
            tempFT.PreferredReinforcements.RBOTxx.Space = v
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Rtop_S_YY_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RTOP_S_yy.Validating
        Try
            ValidateNumber(sender)
            Dim v As Double = CDbl(sender.Text)
            tempFT.PreferredReinforcements.RTOPyy.Space = v
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Rbot_S_YY_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RBOT_S_yy.Validating
        Try
            ValidateNumber(sender)
            Dim v As Double = CDbl(sender.Text)
            tempFT.PreferredReinforcements.RBOTyy.Space = v
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub UpdateDVG_SlabStrips(ByRef D As DataGridView, ByRef o As Footing)
        ' Rows are cleared before layout is suspended. Then one row is added per strip and filled
        ' by index, so row i always shows SlabStrips(i).
        D.Rows.Clear()
        D.SuspendLayout()
        Dim i As Integer
        For i = 0 To o.SlabStrips.Count - 1
            D.Rows.Add()
            UpdateDVG_SlabStripRow(D, i, o.SlabStrips(i))
        Next
        D.ResumeLayout()
    End Sub

    Private Sub TXT_Ctop_xx_Validated(sender As Object, e As CancelEventArgs)

    End Sub

    Private Sub CBX_PileCapStripMode_SelectedIndexChanged(sender As Object, e As EventArgs) _
    Handles CBX_PileCapStripMode.SelectedIndexChanged
        If CBX_PileCapStripMode.SelectedIndex = 3 Then 'if 3, use user defined length.
            PAN_UserPileStripSize.Visible = True
        Else
            PAN_UserPileStripSize.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only on a user's choice, so the stored mode changes through
    ''' the user and not through UpdateSlabStripFormData.
    ''' </summary>
    Private Sub CBX_PileCapStripMode_User(sender As Object, e As EventArgs) Handles CBX_PileCapStripMode.SelectionChangeCommitted
        tempFT.PreferredReinforcements.PileCapStripMode = CBX_PileCapStripMode.SelectedIndex
    End Sub
End Class
End Namespace
