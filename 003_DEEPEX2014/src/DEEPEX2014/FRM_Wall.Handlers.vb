' Handlers for events of FRM_Wall that no code handled. They follow the sibling
' handlers: Validating checks the number, Validated stores it into the wall being edited.

Namespace DEEPEX2014
Partial Public Class FRM_Wall

    ''' <summary>
    ''' A value that is not a positive number cancels the focus change and shows the error beside the box.
    ''' </summary>
    Private Sub SectionProps_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_AlphaSheet.Validating, TXT_Asheet.Validating, TXT_FEM3D_RATIOA13.Validating, TXT_FEM3D_RATIOA23.Validating, _
            TXT_FEM3D_RATIOI12.Validating, TXT_FEM3D_RATIOI2.Validating, TXT_IxxSP.Validating, TXT_IxxSheet.Validating, _
            TXT_IyySP.Validating, TXT_Lb.Validating, TXT_LxUnbrace1.Validating, TXT_LxUnbrace2.Validating, _
            TXT_LxUnbrace3.Validating, TXT_SxxSP.Validating, TXT_SxxSheet.Validating, TXT_SyySP.Validating, _
            TXT_TfSheet.Validating, TXT_TwSP.Validating, TXT_TwSheet.Validating, TXT_bSheet.Validating, _
            TXT_hSheet.Validating, TXT_kSP.Validating, TXT_tfSP.Validating
        ' Any exception raised by ValidatePositiveNumber is treated as a refused value, whatever
        ' its cause, and its message becomes the error text.
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after Validating passed: the value goes to the same member that the form shows it from.
    ''' </summary>
    Private Sub SectionProps_Validated(sender As Object, e As EventArgs) Handles CBX_COR_MomentCalcType.Validated, CBX_COR_TYPE.Validated, CBX_CorrugatedSheetName.Validated, _
            CBX_FEMMODE.Validated, TXT_AlphaSheet.Validated, TXT_Asheet.Validated, TXT_BoltArea.Validated, _
            TXT_BoltDistance.Validated, TXT_BoltFy.Validated, TXT_COR_A.Validated, TXT_COR_B.Validated, _
            TXT_COR_BoltOpenH.Validated, TXT_COR_BoltOpenV.Validated, TXT_COR_CAGE.Validated, TXT_COR_EndFlangeH.Validated, _
            TXT_COR_Ixx.Validated, TXT_COR_L.Validated, TXT_COR_McapALL.Validated, TXT_COR_McapULT.Validated, _
            TXT_COR_SideFlangeH.Validated, TXT_COR_Sxx.Validated, TXT_COR_fySkin.Validated, TXT_COR_h.Validated, _
            TXT_COR_skinFu.Validated, TXT_COR_tSKIN.Validated, TXT_COR_xNA.Validated, TXT_FEM3D_RATIOA13.Validated, _
            TXT_FEM3D_RATIOA23.Validated, TXT_FEM3D_RATIOI12.Validated, TXT_FEM3D_RATIOI2.Validated, TXT_FEM_A1.Validated, _
            TXT_FEM_A12.Validated, TXT_FEM_A13.Validated, TXT_FEM_A2.Validated, TXT_FEM_A23.Validated, TXT_FEM_d.Validated, _
            TXT_IxxSP.Validated, TXT_IxxSheet.Validated, TXT_IyySP.Validated, TXT_Lb.Validated, TXT_LxUnbrace1.Validated, _
            TXT_LxUnbrace2.Validated, TXT_LxUnbrace3.Validated, TXT_Permeability.Validated, TXT_SxxSP.Validated, _
            TXT_SxxSheet.Validated, TXT_SyySP.Validated, TXT_TfSheet.Validated, TXT_TwSP.Validated, TXT_TwSheet.Validated, _
            TXT_ZxxSheet.Validated, TXT_bSheet.Validated, TXT_hSheet.Validated, TXT_kSP.Validated, TXT_tfSP.Validated
        ' Clears the error left by an earlier failed Validating of the same control.
        ErrorProvider1.SetError(sender, "")
        Try
            ' The sender is matched by its control name, and each value goes into MyW1(nLST), the
            ' wall at the index last stored in nLST. The text is assigned directly, so converting
            ' it follows the type of the receiving member, and a failed assignment ends in the
            ' empty Catch below.
            Select Case sender.Name
                ' Combos store their list index, not their text.
                Case CBX_COR_MomentCalcType.Name : MyW1(nLST).CorrugatedSheet.MomentCalcType = sender.SelectedIndex
                Case CBX_COR_TYPE.Name : MyW1(nLST).CorrugatedSheet.Type = sender.SelectedIndex
                Case CBX_CorrugatedSheetName.Name : MyW1(nLST).CorrugatedSheet.Name = sender.Text
                ' A combo with no selection (-1) leaves the mode unchanged.
                Case CBX_FEMMODE.Name : If sender.SelectedIndex >= 0 Then MyW1(nLST).FEM3DMODE = sender.SelectedIndex
                Case TXT_AlphaSheet.Name : MyW1(nLST).Sheet.Alpha = sender.Text
                Case TXT_Asheet.Name : MyW1(nLST).Sheet.A = sender.Text
                Case TXT_BoltArea.Name : MyW1(nLST).CorrugatedSheet.MyBolt.Ast = sender.Text
                Case TXT_BoltDistance.Name : MyW1(nLST).CorrugatedSheet.BoltDist = sender.Text
                Case TXT_BoltFy.Name : MyW1(nLST).CorrugatedSheet.MyBolt.Fy = sender.Text
                Case TXT_COR_A.Name : MyW1(nLST).CorrugatedSheet.A = sender.Text
                Case TXT_COR_B.Name : MyW1(nLST).CorrugatedSheet.b = sender.Text
                Case TXT_COR_BoltOpenH.Name : MyW1(nLST).CorrugatedSheet.BoltOpenH = sender.Text
                Case TXT_COR_BoltOpenV.Name : MyW1(nLST).CorrugatedSheet.BoltOpenV = sender.Text
                Case TXT_COR_CAGE.Name : MyW1(nLST).CorrugatedSheet.GAGE = sender.Text
                Case TXT_COR_EndFlangeH.Name : MyW1(nLST).CorrugatedSheet.EndFlangeH = sender.Text
                Case TXT_COR_Ixx.Name : MyW1(nLST).CorrugatedSheet.Ixx = sender.Text
                Case TXT_COR_L.Name : MyW1(nLST).CorrugatedSheet.L = sender.Text
                Case TXT_COR_McapALL.Name : MyW1(nLST).CorrugatedSheet.McapALL = sender.Text
                Case TXT_COR_McapULT.Name : MyW1(nLST).CorrugatedSheet.McapULT = sender.Text
                Case TXT_COR_SideFlangeH.Name : MyW1(nLST).CorrugatedSheet.SideFlangeH = sender.Text
                Case TXT_COR_Sxx.Name : MyW1(nLST).CorrugatedSheet.Sxx = sender.Text
                Case TXT_COR_fySkin.Name : MyW1(nLST).CorrugatedSheet.FySkin = sender.Text
                Case TXT_COR_h.Name : MyW1(nLST).CorrugatedSheet.h = sender.Text
                Case TXT_COR_skinFu.Name : MyW1(nLST).CorrugatedSheet.Fu = sender.Text
                Case TXT_COR_tSKIN.Name : MyW1(nLST).CorrugatedSheet.tSkin = sender.Text
                Case TXT_COR_xNA.Name : MyW1(nLST).CorrugatedSheet.xNA = sender.Text
                Case TXT_FEM3D_RATIOA13.Name : MyW1(nLST).FEM3D_RATIOA13 = sender.Text
                Case TXT_FEM3D_RATIOA23.Name : MyW1(nLST).FEM3D_RATIOA23 = sender.Text
                Case TXT_FEM3D_RATIOI12.Name : MyW1(nLST).FEM3D_RATIOI12 = sender.Text
                Case TXT_FEM3D_RATIOI2.Name : MyW1(nLST).FEM3D_RATIOI2 = sender.Text
                Case TXT_FEM_A1.Name : MyW1(nLST).USERPLATE.A1 = sender.Text
                Case TXT_FEM_A12.Name : MyW1(nLST).USERPLATE.A12 = sender.Text
                Case TXT_FEM_A13.Name : MyW1(nLST).USERPLATE.A13 = sender.Text
                Case TXT_FEM_A2.Name : MyW1(nLST).USERPLATE.A2 = sender.Text
                Case TXT_FEM_A23.Name : MyW1(nLST).USERPLATE.A23 = sender.Text
                Case TXT_FEM_d.Name : MyW1(nLST).USERPLATE.d = sender.Text
                Case TXT_IxxSP.Name : MyW1(nLST).Beam.Ixx = sender.Text
                Case TXT_IxxSheet.Name : MyW1(nLST).Sheet.Ixx = sender.Text
                Case TXT_IyySP.Name : MyW1(nLST).Beam.Iyy = sender.Text
                Case TXT_Lb.Name : MyW1(nLST).Lb = sender.Text
                ' The three unbraced-length boxes feed one member, so an edit in any of them is
                ' copied into all three boxes, keeping them alike.
                Case TXT_LxUnbrace1.Name : MyW1(nLST).LxUnbraced_Subgrade = sender.Text : TXT_LxUnbrace1.Text = sender.Text : TXT_LxUnbrace2.Text = sender.Text : TXT_LxUnbrace3.Text = sender.Text
                Case TXT_LxUnbrace2.Name : MyW1(nLST).LxUnbraced_Subgrade = sender.Text : TXT_LxUnbrace1.Text = sender.Text : TXT_LxUnbrace2.Text = sender.Text : TXT_LxUnbrace3.Text = sender.Text
                Case TXT_LxUnbrace3.Name : MyW1(nLST).LxUnbraced_Subgrade = sender.Text : TXT_LxUnbrace1.Text = sender.Text : TXT_LxUnbrace2.Text = sender.Text : TXT_LxUnbrace3.Text = sender.Text
                ' Permeability is read through GetTextBox with a default of 0, rather than
                ' assigned straight from the text.
                Case TXT_Permeability.Name : GetTextBox(sender, 0.0#, True, MyW1(nLST).Permeability, False)
                Case TXT_SxxSP.Name : MyW1(nLST).Beam.Sxx = sender.Text
                Case TXT_SxxSheet.Name : MyW1(nLST).Sheet.Sxx = sender.Text
                Case TXT_SyySP.Name : MyW1(nLST).Beam.Syy = sender.Text
                Case TXT_TfSheet.Name : MyW1(nLST).Sheet.Tf = sender.Text
                Case TXT_TwSP.Name : MyW1(nLST).Beam.tw = sender.Text
                Case TXT_TwSheet.Name : MyW1(nLST).Sheet.Tw = sender.Text
                Case TXT_ZxxSheet.Name : MyW1(nLST).Sheet.Zxx = sender.Text
                Case TXT_bSheet.Name : MyW1(nLST).Sheet.b = sender.Text
                Case TXT_hSheet.Name : MyW1(nLST).Sheet.h = sender.Text
                Case TXT_kSP.Name : MyW1(nLST).Beam.k = sender.Text
                Case TXT_tfSP.Name : MyW1(nLST).Beam.tf = sender.Text
            End Select
        Catch ex As Exception
        End Try
        ' Redraws the form after each store, whichever case ran.
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The designation combos may hold typed text: an empty one is refused.
    ''' </summary>
    Private Sub CBX_SheetPile_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBX_SheetPile1A.Validating, CBX_SheetPileA.Validating
        ' The text is trimmed first, so a designation of spaces alone also counts as empty.
        If Trim(sender.Text) = "" Then
            e.Cancel = True
            ErrorProvider1.SetError(sender, "This is a required field")
        End If
    End Sub
    ''' <summary>
    ''' A typed designation is looked up as the Enter key does, when it differs from the wall's sheet.
    ''' </summary>
    Private Sub CBX_SheetPile_Validated(sender As Object, e As EventArgs) Handles CBX_SheetPile1A.Validated, CBX_SheetPileA.Validated
        ErrorProvider1.SetError(sender, "")
        ' Nothing happens while InitVals is set.
        If InitVals Then Exit Sub
        Try
            ' nLST is refreshed from the list, so the lookup applies to the wall selected now.
            nLST = LST.SelectedIndex
            ' When the typed designation already matches the wall's sheet, no lookup is made.
            If MyW1(nLST).Sheet.Designation = sender.Text Then Exit Sub
            Dim MyDES As String = sender.Text
            ' Both combos then receive MyDES, so the two designation boxes show the same text.
            SectionGetSheet(MyDES, sender)
            CBX_SheetPileA.Text = MyDES
            CBX_SheetPile1A.Text = MyDES
        Catch ex As Exception
        End Try
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Sets the project's bolts to the default ASTM list. SetDefaultAllAstmBolts appends, so the list is
    ''' emptied first (a second press listed every bolt twice).
    ''' </summary>
    Private Sub BTN_BoltDefault_Click(sender As Object, e As EventArgs) Handles BTN_BoltDefault.Click
        P3.Bolts.Clear()
        MOD_Bolts.Bolt.SetDefaultAllAstmBolts(P3.Bolts, P3.GeneralInfo)
        ' The combo is rebuilt in the order of P3.Bolts, so that the selection handler's index
        ' matches the list.
        CBX_Bolts.Items.Clear()
        If P3.Bolts Is Nothing Then Exit Sub
        For Each B As MOD_Bolts.Bolt In P3.Bolts
            CBX_Bolts.Items.Add(B.Name)
        Next
    End Sub

    ''' <summary>
    ''' The combo is filled from P3.Bolts in order, so its index picks the bolt copied into the sheet.
    ''' </summary>
    Private Sub CBX_Bolts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Bolts.SelectedIndexChanged
        ' Ignored while InitVals is set, or when the selection is cleared to -1.
        If CBX_Bolts.SelectedIndex < 0 Or InitVals Then Exit Sub
        Dim cs As MOD_CorrugatedSheeting.CorrugatedSheeting = MyW1(nLST).CorrugatedSheet
        ' The sheet receives the Clone of the chosen bolt, and the four bolt boxes are then
        ' refreshed from it.
        cs.MyBolt = P3.Bolts(CBX_Bolts.SelectedIndex).Clone
        TXT_BoltArea.Text = cs.MyBolt.Ast
        TXT_BoltFy.Text = cs.MyBolt.Fy
        TXT_BoltFu.Text = cs.MyBolt.Fu
        TXT_BoltDiam.Text = cs.MyBolt.Diam
        Me.Invalidate()
    End Sub

    Private Sub CBX_CorrugatedSheetName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_CorrugatedSheetName.SelectedIndexChanged
        If CBX_CorrugatedSheetName.SelectedIndex < 0 Or InitVals Then Exit Sub
        ' The selected name is looked up in the database for the project's unit system.
        Dim cs As MOD_CorrugatedSheeting.CorrugatedSheeting = MOD_CorrugatedSheeting.CorrugatedSheeting.GetFromDB(CBX_CorrugatedSheetName.SelectedItem.ToString, P3.GeneralInfo.UnitSystem)
        ' A name not found in the database leaves the wall's sheet unchanged.
        If cs Is Nothing Then Exit Sub
        ' The wall's whole corrugated sheet is replaced, so earlier edits made in the sheet boxes
        ' give way to the database values.
        MyW1(nLST).CorrugatedSheet = cs.Clone
        ' With auto-dimensioning checked, the wall is dimensioned again for the new sheet before
        ' the panel is refreshed, so the boxes show the result.
        If CHK_AutoDimension.Checked Then
            AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
        End If
        UpdateCorrugatedSheetData(MyW1(nLST).CorrugatedSheet)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Opens the materials editor on its GFRP page (5) at the wall's GFRP material, then relists them.
    ''' </summary>
    Private Sub BTN_GFRP_Click(sender As Object, e As EventArgs) Handles BTN_GFRP.Click
        ' nMAT is -1 when no GFRP material is selected.
        Dim nMAT As Integer = CBX_GFRP.SelectedIndex
        Dim F1 As New FRM_StructuralMaterials(nMAT, 5, False, True)
        ' The combo is relisted only when the editor reports GetVals; otherwise the list and
        ' selection stay as they were.
        If F1.GetVals Then
            CBX_GFRP.Items.Clear()
            For Each X In MOD_GFRP_Material.GFRP_Materials
                CBX_GFRP.Items.Add(X.Name)
            Next
            ' Keeps the previous selection if it still exists. If the list shrank, the last entry
            ' is chosen, and an empty list gives -1.
            CBX_GFRP.SelectedIndex = Math.Min(nMAT, CBX_GFRP.Items.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' The percentages apply in mode 1 and the user plate values in mode 2 (MOD_Walls.Wall.FEM3DMODE_*).
    ''' </summary>
    Private Sub CBX_FEMMODE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_FEMMODE.SelectedIndexChanged
        ' Both panels are disabled for any other index, including -1.
        GRB_FEMPERCENT.Enabled = (CBX_FEMMODE.SelectedIndex = MOD_Walls.Wall.FEM3DMODE_PERCENTAGE)
        PAN_FEM_NOTVIS.Enabled = (CBX_FEMMODE.SelectedIndex = MOD_Walls.Wall.FEM3DMODE_USER)
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only for a choice made by the user, so setting the index from
    ''' code does not write the mode here.
    ''' </summary>
    Private Sub CBX_FEMMODE_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles CBX_FEMMODE.SelectionChangeCommitted
        If CBX_FEMMODE.SelectedIndex < 0 Then Exit Sub
        MyW1(nLST).FEM3DMODE = CBX_FEMMODE.SelectedIndex
        Me.Invalidate()
    End Sub

End Class
End Namespace
