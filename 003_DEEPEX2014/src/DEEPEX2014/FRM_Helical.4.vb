' Edits a working array of helical anchor sections (Htemp) whose positions match the items of
' LST_Tiebacks, so the list's selected index picks the section being changed. Section-level
' actions add, delete, import, load and save whole sections and then rebuild or reselect the list.
' The DGV_Plates grid edits the plates of the selected section, and the DGV_PlatesIsUpdating flag
' mutes the cell handler while the list is being refilled. OK and Cancel only set GetValues and
' hide the form. GetTiebackValues later copies the working sections into the project and pulls
' every helical support index back into range.
Imports DEEPEX2014.MOD_Helical
Imports DEEPEX2014.MOD_DesignSections

Imports System.Reflection
Imports DEEPEX2014.MOD_ElasticLines
Namespace DEEPEX2014
Partial Public Class FRM_Helical
    Inherits System.Windows.Forms.Form

#Region " Components "
#End Region 'Components

#Region " Declarations "
#End Region

#Region " Helical Anchor Code "

    ''' <summary>
    ''' Stores the selected section index in the shared nLST field, which BTN_DelPlate and other
    ''' handlers read later. Ntot ends up equal to the current plate count, and the calls in this
    ''' file treat ResetNumberOfPlates' first argument as the last plate index, so one plate is
    ''' added: with 2 plates, Ntot becomes 2, meaning three plates, and Nhelix becomes 3. Errors are
    ''' swallowed and the grid is still refreshed.
    ''' </summary>
    Private Sub BTN_AddPlate_Click(sender As Object, e As EventArgs) Handles BTN_AddPlate.Click
        nLST = LST_Tiebacks.SelectedIndex
        Try
            Dim Ntot As Integer = Htemp(nLST).MyPlates.Count - 1
            Ntot += 1
            Htemp(nLST).ResetNumberOfPlates(Ntot, True)
            Htemp(nLST).Nhelix = Ntot + 1
        Catch ex As Exception
        End Try
        UpdateDGV(Htemp(nLST))
    End Sub
    ''' <summary>
    ''' Uses the nLST value left by an earlier handler rather than reading the list again. A missing
    ''' current row throws and is caught, so nothing is removed.
    ''' </summary>
    Private Sub BTN_DelPlate_Click(sender As Object, e As EventArgs) Handles BTN_DelPlate.Click
        Try
            Dim n As Integer = DGV_Plates.CurrentRow.Index
            Dim Ntot As Integer = Htemp(nLST).MyPlates.Count - 1
            ' A section must keep at least one plate, so throwing here skips the removal and goes
            ' straight to refreshing the grid.
            If Ntot = 0 Then
                Throw New Exception
            End If

            Htemp(nLST).MyPlates.RemoveAt(n)
            Htemp(nLST).Nhelix = Htemp(nLST).MyPlates.Count
        Catch ex As Exception
        End Try
        UpdateDGV(Htemp(nLST))
    End Sub

    Private Sub BTN_KT_EST_Click(sender As Object, e As EventArgs) Handles BTN_KT_EST.Click
        ' Builds form coordinates by adding the tab control, group box and button offsets, so the
        ' context menu opens 2 pixels right of the button's right edge; sender is used late-bound.
        Dim X As Integer = TabControl1.Location.X + GRB_Torque.Location.X + sender.location.x + 2 + sender.width
        Dim Y As Integer = TabControl1.Location.Y + GRB_Torque.Location.Y + sender.location.y + 23

        Try
            CNTM_Kt.Show(Me, X, Y)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves every kT preset item, and each item's Tag holds its kT value.
    ''' </summary>
    Private Sub InchKt10ftToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InchKt10ftToolStripMenuItem.Click, InchKt9ft30mToolStripMenuItem.Click, InchKt8ft26mToolStripMenuItem.Click, InchKt7ft23mToolStripMenuItem.Click,
              NCClayKt10ft33mToolStripMenuItem.Click, OCClayKt12ftToolStripMenuItem.Click, SensitiveClayKt10ftToolStripMenuItem.Click, SandsKt12ft396mToolStripMenuItem.Click
        nLST = LST_Tiebacks.SelectedIndex
        Try
            ' The Tag is converted to Double late-bound, and a non-numeric Tag throws and is
            ' swallowed, leaving kT unchanged.
            Dim TempKt As Double = sender.Tag
            ' For unit systems 0 and 1 the Tag value is used as is; otherwise it is multiplied by
            ' UnitConvert(system-1).L / UnitConvert(0).L. For example, with L values of 2 and 4, a
            ' Tag of 10 becomes 10 × 4 / 2 = 20, rounded to 3 decimals.
            If Project3D.GeneralInfo.UnitSystem > 1 Then
                TempKt *= 1 / (UnitConvert(0).L / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).L)
            End If
            Htemp(nLST).kT = Math.Round(TempKt, 3)
            TXT_Kt.Text = Htemp(nLST).kT
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' On Error Resume Next lets the list rebuild run even when an import step fails.
    ''' </summary>
    Private Sub BTN_Magnum_Click(sender As Object, e As EventArgs) Handles BTN_Magnum.Click
        On Error Resume Next
        Dim mystr As String = "Select yes to replace all sections with Magnum Piering helical anchors." & vbNewLine
        Dim MyTitle As String = MyProgName & ": replace all sections with Magnum Piering?"
        ' Yes calls SetOnlyMagnum and No calls Import_Magnum, and both act on Htemp; Cancel leaves
        ' everything untouched.
        Select Case MsgBox(mystr, MsgBoxStyle.YesNoCancel, MyTitle)
            Case MsgBoxResult.Yes
                SetOnlyMagnum(Htemp, Project3D.GeneralInfo)
            Case MsgBoxResult.Cancel
                Exit Sub
            Case Else
                Import_Magnum(Htemp, Project3D.GeneralInfo.UnitSystem)
        End Select
        ' The flag stops DGV_MultiR_CellValidated from writing grid values into sections while the
        ' list is cleared, refilled and reselected.
        DGV_PlatesIsUpdating = True
        LST_Tiebacks.Items.Clear()
        Dim M As Integer = Htemp.GetUpperBound(0)
        For i = 0 To M
            LST_Tiebacks.Items.Add(Htemp(i).Name)
        Next
        LST_Tiebacks.SelectedIndex = 0
        DGV_PlatesIsUpdating = False
    End Sub

    ''' <summary>
    ''' Mirrors BTN_Magnum_Click, using the RAMJACK routines for Yes and No.
    ''' </summary>
    Private Sub BTN_RamJack_Click(sender As Object, e As EventArgs) Handles BTN_RamJack.Click
        On Error Resume Next
        Dim mystr As String = "Select yes to replace all sections with RAMJACK helical anchors." & vbNewLine
        Dim MyTitle As String = MyProgName & ": replace all sections with RAMJACK?"
        Select Case MsgBox(mystr, MsgBoxStyle.YesNoCancel, MyTitle)
            Case MsgBoxResult.Yes
                SetOnlyRamjack(Htemp)
            Case MsgBoxResult.Cancel
                Exit Sub
            Case Else
                ImportRamJack_HelicalAnchors(Htemp, Project3D.GeneralInfo.UnitSystem)
        End Select
        DGV_PlatesIsUpdating = True
        LST_Tiebacks.Items.Clear()
        Dim M As Integer = Htemp.GetUpperBound(0)
        For i = 0 To M
            LST_Tiebacks.Items.Add(Htemp(i).Name)
        Next
        LST_Tiebacks.SelectedIndex = 0
        DGV_PlatesIsUpdating = False
    End Sub

    ''' <summary>
    ''' The local nLST shadows the shared field, and the selected section's Name is offered as the
    ''' default file name. Save errors are shown to the user instead of being swallowed.
    ''' </summary>
    Private Sub BTN_DataBaseSave_Click(sender As Object, e As EventArgs) Handles BTN_DataBaseSave.Click
        Dim homeSectionFolder As String = ParentDirectory & "TXTdata\HelicalSections"
        Dim SaveDialog1 As New SaveFileDialog
        Dim nLST As Integer = LST_Tiebacks.SelectedIndex
        With SaveDialog1
            .AddExtension = True
            .DefaultExt = ".HELS"
            .Title = "Save helical section to database"
            .InitialDirectory = homeSectionFolder
            .RestoreDirectory = True
            .FileName = Htemp(nLST).Name
            If SaveDialog1.ShowDialog() = DialogResult.OK Then
                Try
                    Htemp(nLST).SaveXMLFile(.FileName)
                Catch ex As Exception
                    MsgBox(ex.ToString(), MsgBoxStyle.OkOnly, MyProgName & ": Error saving to database")
                End Try
            End If
        End With
    End Sub

    ''' <summary>
    ''' ReDim Preserve to bound 0 keeps only the first section and drops the rest, and the list is
    ''' rebuilt to match that single entry.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ReDim Preserve Htemp(0)
        LST_Tiebacks.Items.Clear()
        LST_Tiebacks.Items.Add(Htemp(0).Name)
        LST_Tiebacks.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Loads a section file into a temporary anchor, then copies it either into a new slot at the
    ''' end of Htemp or over the selected section.
    ''' </summary>
    Private Sub BTN_DataBase_Click(sender As Object, e As EventArgs) Handles BTN_DataBase.Click
        Dim mystr As String
        Dim homeSectionFolder As String = ParentDirectory & "TXTdata\HelicalSections"
        Dim OpenDialog1 As New OpenFileDialog



        Dim nLST As Integer = LST_Tiebacks.SelectedIndex
        With OpenDialog1
            .AddExtension = True
            .DefaultExt = ".HELS"
            .Title = "Open helical section from database"
            .InitialDirectory = homeSectionFolder
            .RestoreDirectory = True
            If OpenDialog1.ShowDialog() = DialogResult.OK Then
                Dim dsmTemp As New Helical_Anchor
                ' Nothing changes unless OpenFromXML returns True.
                If dsmTemp.OpenFromXML(.FileName) Then
                    mystr = "Would you like to add this as a new helical section?"
                    ' Single-helix mode never asks and always overwrites the selected section.
                    If Not IsInSingleHelixMode Then

                        If MsgBox(mystr, MsgBoxStyle.YesNo, MyProgName & ": Add as new section?") = MsgBoxResult.Yes Then
                            ' Grows Htemp by one blank anchor and adds its list item, so list
                            ' positions still match array positions. For example, 3 sections give
                            ' a new index of 3.
                            nLST = Htemp.GetUpperBound(0) + 1
                            ReDim Preserve Htemp(nLST)
                            Htemp(nLST) = New Helical_Anchor
                            LST_Tiebacks.Items.Add(dsmTemp.Name)
                        Else
                            LST_Tiebacks.Items.Item(nLST) = dsmTemp.Name
                        End If
                    Else
                        LST_Tiebacks.Items.Item(nLST) = dsmTemp.Name
                    End If
                    ' Copy is given the source and the destination explicitly, so dsmTemp's data
                    ' is written into Htemp(nLST) before the form is refreshed from it.
                    dsmTemp.Copy(dsmTemp, Htemp(nLST))
                    LST_Tiebacks.SelectedIndex = nLST
                    UpdateHelicalForm(Htemp(nLST), 0)
                End If
            End If
        End With

    End Sub


    ''' <summary>
    ''' Changes only which inputs are visible and what the labels say. Index 0 keeps the thickness
    ''' fields, index 1 hides them, and index 2 keeps them with Size labels. Any other index, such
    ''' as -1, blanks both labels and shows everything, because ShowP is never cleared.
    ''' </summary>
    Private Sub CBX_SectionType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_SectionType.SelectedIndexChanged
        Dim ShowT As Boolean = True
        Dim ShowP As Boolean = True
        Dim stxt1 As String = ""
        Dim stxt2 As String = ""
        Select Case (CBX_SectionType.SelectedIndex)
            Case 0
                stxt1 = "Diameter"
                stxt2 = "Area pipe Apipe"
            Case 1
                ShowT = False


                stxt1 = "Size"
                stxt2 = "Section area As"
            Case 2

                stxt1 = "Size"
                stxt2 = "Section area As"
        End Select
        Label2.Visible = ShowT
        TXT_Tp.Visible = ShowT
        LAB_D2.Visible = ShowT
        PAN_PERIMETER.Visible = ShowP
        Label17.Text = stxt1
        Label20.Text = stxt2

    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only when the user changes the combo box, not when code sets
    ''' it, so loading a section never brings up this prompt.
    ''' </summary>
    Private Sub CBX_SectionType_Changed(sender As Object, e As EventArgs) Handles CBX_SectionType.SelectionChangeCommitted
        Dim rn As Integer = LST_Tiebacks.SelectedIndex
        Htemp(rn).SectionType = CBX_SectionType.SelectedIndex
        Dim mystr As String = "Shaft shape changed. Would you like to recalculate other properties?"
        If MsgBox(mystr, MsgBoxStyle.YesNo, "Option: Evaluate property?") = MsgBoxResult.Yes Then
            ' The new SectionType is stored before this call, so the recalculation uses the chosen
            ' shape.
            RecalcAndUpdateBasicProperties(Htemp(rn), False)
            MsgBox("Please confirm accuracy of properties with manufacturer data.", MsgBoxStyle.OkOnly, MyProgName & ": Warning")
        End If
    End Sub

    ''' <summary>
    ''' The last remaining section cannot be deleted because nL must be above 0. After either
    ''' branch, the new last section is selected.
    ''' </summary>
    Private Sub RBTN_Delete_Click(sender As Object, e As EventArgs) Handles RBTN_Delete1.Click
        Try
            Dim nLST As Integer = LST_Tiebacks.SelectedIndex
            Dim nL As Integer = Htemp.GetUpperBound(0)

            If nL > 0 Then
                Dim Mystr As String = "This action will erase this section." & vbNewLine
                Dim MyTitle As String = "WARNING: DELETE SECTION?"

                Dim ReturnValue As MsgBoxResult
                Mystr += "Would you like to proceed?"
                ReturnValue = MsgBox(Mystr, MsgBoxStyle.YesNo, MyTitle)
                Dim i As Integer
                If ReturnValue = MsgBoxResult.Yes Then
                    If nLST = nL Then
                        nL -= 1
                        ReDim Preserve Htemp(nL)
                        LST_Tiebacks.Items.RemoveAt(nLST)
                        LST_Tiebacks.SelectedIndex = nL
                    Else
                        ' Shifts later entries down one slot and then trims the end. For example,
                        ' with 3 sections (nL = 2), deleting index 0 moves 1 to 0 and 2 to 1,
                        ' resizes to bound 1 and selects index 1.
                        For i = nLST To nL - 1
                            Htemp(i) = Htemp(i + 1)
                        Next
                        nL -= 1
                        ReDim Preserve Htemp(nL)
                        LST_Tiebacks.Items.RemoveAt(nLST)
                        LST_Tiebacks.SelectedIndex = nL
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' The table panel and the single-plate panels are kept mutually exclusive.
    ''' </summary>
    Private Sub CHK_UseDifferentPlates_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseDifferentPlates.CheckedChanged
        Panel_PlateTable.Visible = CHK_UseDifferentPlates.Checked
        If CHK_UseDifferentPlates.Checked Then
            Panel_Plate_Single.Visible = False
            PAN_Nplates.Visible = False
        Else
            Panel_Plate_Single.Visible = True
            PAN_Nplates.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Resizes MyPlates to match TXT_Nhelix when per-plate data is turned on, or resets to one
    ''' plate when it is turned off, and then reloads the form.
    ''' </summary>
    Private Sub CHK_UseDifferentPlates_Clicked(sender As Object, e As EventArgs) Handles CHK_UseDifferentPlates.Click
        'resize plates
        Dim Ntot As Integer = CInt(TXT_Nhelix.Text)
        Dim rn As Integer = LST_Tiebacks.SelectedIndex
        Try
            ' Turns the plate count into the last plate index.
            Ntot -= 1
            Htemp(rn).UseDifferentPlates = CHK_UseDifferentPlates.Checked
            If CHK_UseDifferentPlates.Checked Then
                Dim oldmax As Integer = Htemp(rn).MyPlates.Count - 1
                ' Fills added plates by copying the last existing plate. For example, text "4"
                ' with 2 plates gives Ntot = 3 and oldmax = 1, so plates 2 and 3 become copies of
                ' plate 1.
                If Ntot > Htemp(rn).MyPlates.Count - 1 Then
                    For j = oldmax + 1 To Ntot
                        Htemp(rn).MyPlates.Add(New Helical_Plate)
                        Htemp(rn).MyPlates(oldmax).CopyTo(Htemp(rn).MyPlates(j))
                    Next
                ElseIf Ntot < oldmax Then
                    ' Removes plates from the end backwards so the remaining indices stay valid.
                    ' For example, text "1" with 3 plates removes indices 2 and 1.
                    For j = oldmax To Ntot + 1 Step -1
                        Htemp(rn).MyPlates.RemoveAt(j)
                    Next
                End If
            Else

                ' A last index of 0 leaves a single plate.
                Htemp(rn).ResetNumberOfPlates(0)
            End If

        Catch ex As Exception

        End Try
        UpdateHelicalForm(Htemp(rn), 0)
    End Sub

    Private Sub DGV_MultiR_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV_Plates.CellValidating

    End Sub


    ''' <summary>
    ''' Writes one edited cell back into the matching plate of the selected section. An exception
    ''' from validation or conversion skips the rest of the handler, leaving the plate unchanged.
    ''' </summary>
    Private Sub DGV_MultiR_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_Plates.CellValidated
        If DGV_PlatesIsUpdating Then Exit Sub
        Dim rn As Integer
        rn = LST_Tiebacks.SelectedIndex
        ' With no list selection (-1), edits go to section 0.
        rn = Math.Max(rn, 0)
        Dim r, n As Integer
        r = e.RowIndex
        n = e.ColumnIndex

        ' Header cells report a -1 row or column and are ignored.
        If n < 0 Or r < 0 Then Exit Sub


        Dim svalue As String = Nothing
        Try
            svalue = DGV_Plates.Item(n, r).Value
        Catch ex As Exception

        End Try


        Dim Dh As Integer
        Dim B As Integer
        Dim Bext As Integer
        Dim S As Integer
        Dim Th As Integer
        Dim AeffH As Integer
        Dim QsH As Integer

        ' Column positions are looked up from the column objects, so reordering columns does not
        ' break the mapping. A column missing from the grid gets -1, which never matches the
        ' non-negative n.
        Dh = DGV_Plates.Columns.IndexOf(COL_Dh)
        B = DGV_Plates.Columns.IndexOf(COL_B)
        Bext = DGV_Plates.Columns.IndexOf(COL_Bext)
        S = DGV_Plates.Columns.IndexOf(COL_S)
        Th = DGV_Plates.Columns.IndexOf(COL_TH)
        AeffH = DGV_Plates.Columns.IndexOf(COL_AEFF)
        QsH = DGV_Plates.Columns.IndexOf(COL_Qs)

        Try
            Select Case n
                Case Is = Dh

                    ValidatePositiveNumber(svalue)
                    Dim d0 As Double = Htemp(rn).MyPlates(r).Dh
                    Htemp(rn).MyPlates(r).Dh = svalue
                    ' The string cell value is compared with the old Double late-bound, so the
                    ' recalculation prompt appears only when the number actually changed.
                    If svalue <> d0 Then
                        If MsgBox("Would you like to recalculate the plate area?", MsgBoxStyle.YesNo, MyProgName & ": Warning") = vbYes Then
                            RecalculatePlateEffectiveArea(Htemp(rn), Htemp(rn).MyPlates(r))
                            ' The recalculated effective area is pushed into its grid cell
                            ' directly so the table shows it right away.
                            DGV_Plates.Item(AeffH, r).Value = Htemp(rn).MyPlates(r).AhelixEffective
                        End If
                    End If

                Case Is = B
                    Dim b0 As Double = Htemp(rn).MyPlates(r).B
                    ValidatePositiveNumber(svalue)
                    Htemp(rn).MyPlates(r).B = svalue
                    If svalue <> b0 Then
                        If MsgBox("Would you like to recalculate the plate area?", MsgBoxStyle.YesNo, MyProgName & ": Warning") = vbYes Then
                            RecalculatePlateEffectiveArea(Htemp(rn), Htemp(rn).MyPlates(r))
                            DGV_Plates.Item(AeffH, r).Value = Htemp(rn).MyPlates(r).AhelixEffective
                        End If
                    End If

                Case Is = Bext
                    Dim bext0 As Double = Htemp(rn).MyPlates(r).Bext
                    ValidatePositiveNumber(svalue)
                    Htemp(rn).MyPlates(r).Bext = svalue
                    If svalue <> bext0 Then
                        If MsgBox("Would you like to recalculate the plate area?", MsgBoxStyle.YesNo, MyProgName & ": Warning") = vbYes Then
                            RecalculatePlateEffectiveArea(Htemp(rn), Htemp(rn).MyPlates(r))
                            DGV_Plates.Item(AeffH, r).Value = Htemp(rn).MyPlates(r).AhelixEffective
                        End If
                    End If

                Case Is = S
                    ValidatePositiveNumber(svalue)
                    Htemp(rn).MyPlates(r).S = svalue
                Case Is = Th
                    ValidatePositiveNumber(svalue)
                    Htemp(rn).MyPlates(r).Th = svalue
                Case Is = AeffH
                    ValidatePositiveNumber(svalue)
                    Htemp(rn).MyPlates(r).AhelixEffective = svalue


                Case Is = QsH
                    ValidatePositiveNumber(svalue)
                    Htemp(rn).MyPlates(r).Qs = svalue


            End Select
        Catch ex As Exception
        End Try

    End Sub


    Private Sub DGR_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DGV_Plates.DataError

    End Sub

    ''' <summary>
    ''' The plate's effective area is recalculated from the anchor's full shaft area, its Dp and the
    ''' project's general settings, and the result is stored in AhelixEffective.
    ''' </summary>
    Private Sub RecalculatePlateEffectiveArea(ByRef H As Helical_Anchor, ByRef p As Helical_Plate)
        Dim ash As Object = H.ReturnFullShaftArea
        p.AhelixEffective = p.RecalculateArea(H.Dp, Project3D.GeneralInfo,
                                              ash)
    End Sub


    ''' <summary>
    ''' Once the grid has been validated, every plate of the selected section is rebuilt from the
    ''' grid rows, so the grid becomes the only source of plate data and any plate fields not shown
    ''' as columns go back to Helical_Plate defaults.
    ''' </summary>
    Private Sub DGR_MultiR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGV_Plates.Validated
        nLST = LST_Tiebacks.SelectedIndex
        Try
            Dim Nhelix As Integer = DGV_Plates.Rows.Count
            Htemp(nLST).Nhelix = Nhelix
            TXT_Nhelix.Text = Nhelix
            ' Resizes MyPlates to one entry per row first, so that MyPlates(i) is a valid index in
            ' the loop below.
            Htemp(nLST).ResetNumberOfPlates(Nhelix - 1)
            Dim i As Integer, Dh As Integer, B As Integer, Bext As Integer, S As Integer, Th As Integer, AeffH As Integer, Qs As Integer

            Dh = DGV_Plates.Columns.IndexOf(COL_Dh)
            B = DGV_Plates.Columns.IndexOf(COL_B)
            Bext = DGV_Plates.Columns.IndexOf(COL_Bext)
            S = DGV_Plates.Columns.IndexOf(COL_S)
            Th = DGV_Plates.Columns.IndexOf(COL_TH)
            AeffH = DGV_Plates.Columns.IndexOf(COL_AEFF)
            Qs = DGV_Plates.Columns.IndexOf(COL_Qs)
            For i = 0 To Nhelix - 1
                Htemp(nLST).MyPlates(i) = New Helical_Plate
                ' With no plate shape selected (-1), shape 0 is used.
                Htemp(nLST).MyPlates(i).Shape = Math.Max(CBX_PlateShape.SelectedIndex, 0)
                ' Columns that are not in the grid (index -1) are skipped, and those fields keep
                ' the new plate's defaults.
                If Dh >= 0 Then Htemp(nLST).MyPlates(i).Dh = DGV_Plates.Item(Dh, i).Value
                If B >= 0 Then Htemp(nLST).MyPlates(i).B = DGV_Plates.Item(B, i).Value
                If Bext >= 0 Then Htemp(nLST).MyPlates(i).Bext = DGV_Plates.Item(Bext, i).Value
                If S >= 0 Then Htemp(nLST).MyPlates(i).S = DGV_Plates.Item(S, i).Value
                If Th >= 0 Then Htemp(nLST).MyPlates(i).Th = DGV_Plates.Item(Th, i).Value
                If AeffH >= 0 Then Htemp(nLST).MyPlates(i).AhelixEffective = DGV_Plates.Item(AeffH, i).Value
                If Qs >= 0 Then Htemp(nLST).MyPlates(i).Qs = DGV_Plates.Item(Qs, i).Value
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DGR_MultiR_UserAddingROw(sender As Object, e As EventArgs) Handles DGV_Plates.UserAddedRow
    End Sub

#Region " FOR TIEBACKS "


    ''' <summary>
    ''' If results already exist, the user is warned in Italian (LangNumber 1) or English. The form
    ''' hides whatever is chosen, but GetValues is set only on OK.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        If IsCalculated Then
            Dim MyStr As String
            Dim ReturnValue As Integer
            If LangNumber = 1 Then
                MyStr = "Questa azione cancellerà i risultati dell' analisi precedente." & vbNewLine
                MyStr += "Si desidera procedere?"

                ReturnValue = MsgBox(MyStr, MsgBoxStyle.OkCancel, MyProgName & ": Avviso")
            Else
                MyStr = "This action will reset project results." & vbNewLine

                MyStr += "Do you want to proceed?"
                ReturnValue = MsgBox(MyStr, MsgBoxStyle.OkCancel, MyProgName & ": WARNING")
            End If
            ' 1 is the value of MsgBoxResult.Ok.
            If ReturnValue = 1 Then

                GetValues = True  'OK button pressed
                ' Marks both the current design section and its current stage as not calculated,
                ' so the results are rebuilt with the new anchors.
                Project3D.DesignSections(nSectionCur).IsCalculated = False
                Project3D.DesignSections(nSectionCur).Stages(Project3D.DesignSections(nSectionCur).StageCur).IsCalculated = False
            End If
        Else
            GetValues = True  'OK button pressed
        End If
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Hiding instead of closing keeps the form instance, so the caller can still read GetValues.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        GetValues = False 'Cancel button pressed
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Anchors are copied into the global Project3D, while support indices are adjusted in p3.
    ''' </summary>
    Private Sub GetTiebackValues(ByRef p3 As Project3D_Deep)

        'create an anchor for every helical section:
        Dim M As Integer = Htemp.GetUpperBound(0)
        Dim i As Integer, j As Integer
        ' Resizes the project's anchor array to match Htemp, then replaces each element with a
        ' fresh anchor filled from the working copy, so later edits on the form do not touch
        ' project data through shared objects.
        ReDim Preserve Project3D.HelicalAnchors(M)
        For i = 0 To M
            Project3D.HelicalAnchors(i) = New Helical_Anchor
            Htemp(i).Copy(Htemp(i), Project3D.HelicalAnchors(i))
        Next

        Try
            ' The inner Try lets one failing design section be skipped while the others are still
            ' processed.
            For i = 0 To p3.DesignSections.GetUpperBound(0)
                Try
                    If p3.DesignSections(i).Supports.Count > 0 Then
                        For j = 0 To p3.DesignSections(i).Supports.Count - 1
                            'If the section was ever changed, with increase or decrease of the number of support, so re-adjust the Helical anchor pointer to the shaft:
                            If p3.DesignSections(i).Supports(j).Type = 0 Then
                                If p3.DesignSections(i).Supports(j).IsHelicalAnchor Then
                                    ' Clamps the support's anchor index to the last anchor so it
                                    ' never points beyond the array. For example, with anchors 0
                                    ' and 1 (M = 1), an index of 3 becomes 1.
                                    p3.DesignSections(i).Supports(j).Index = Math.Min(p3.DesignSections(i).Supports(j).Index, M)
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception
                End Try

            Next
        Catch ex As Exception

        End Try

    End Sub

#End Region

#End Region

End Class
End Namespace
