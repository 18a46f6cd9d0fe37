' Event handlers that copy the user's edits from text boxes, check boxes and combo boxes into the
' wall record picked in LST, reached through MyW1 by either LST.SelectedIndex or the shared NLST
' index. Validating handlers check the text with ValidatePositiveNumber and cancel with an
' ErrorProvider1 message on failure. WinForms raises Validated only when Validating was not
' cancelled, so the matching Validated handler clears the error and stores the parsed value. Panel
' visibility follows CheckedChanged, while most model flags are written on Click. Material edit
' buttons open FRM_StructuralMaterials and then rebuild the combo lists from P3.
Imports System.ComponentModel
Imports Elegant.Ui
Imports MathNet.Numerics

Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One Validating handler serves all four lag-setting boxes. An exception from
    ''' ValidatePositiveNumber or from CDbl sets e.Cancel, which keeps focus in the box, and shows
    ''' the exception text next to it through ErrorProvider1.
    ''' </summary>
    Private Sub TXT_LagPressure_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_LAG_MaxPressure.Validating, TXT_LAG_PressureFactor.Validating, TXT_LAG_BendingFactor.Validating, TXT_LAG_ShearFactor.Validating
        Dim x As Double
        Dim errs = 0
        Try
            ValidatePositiveNumber(sender.text)
            x = CDbl(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only after the Validating handler above passed, so the text has already been checked.
    ''' The error icon is cleared first, then the value goes into Lag_Settings of the wall at the
    ''' list index. Any exception, from indexing or conversion, is discarded, and the stored value
    ''' then stays as it was.
    ''' </summary>
    Private Sub TXT_LAG_BendingFactor_Validated(sender As Object, e As EventArgs) Handles TXT_LAG_BendingFactor.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sh = LST.SelectedIndex
        Try
            MyW1(sh).Lag_Settings.BendingFactor = CDbl(TXT_LAG_BendingFactor.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_LAG_ShearFactor_Validated(sender As Object, e As EventArgs) Handles TXT_LAG_ShearFactor.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sh = LST.SelectedIndex
        Try
            MyW1(sh).Lag_Settings.ShearFactor = CDbl(TXT_LAG_ShearFactor.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_LAG_MaxPressure_Validated(sender As Object, e As EventArgs) Handles TXT_LAG_MaxPressure.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sh = LST.SelectedIndex
        Try
            MyW1(sh).Lag_Settings.MaxPressure = CDbl(TXT_LAG_MaxPressure.Text)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when code sets Checked while the form loads a wall, so only
    ''' visibility is updated here. The Click handler below is the one that writes the flag back to
    ''' the wall.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_SECANT_DIFFERENT_SECONDARY.CheckedChanged
        PAN_SECANT_UNREINFORCED.Visible = CHK_SECANT_DIFFERENT_SECONDARY.Checked
    End Sub

    ''' <summary>
    ''' Click fires on user interaction, so the model flag changes only when the user toggles the
    ''' box. Focus then moves to the secondary diameter box so the user can enter its value next.
    ''' </summary>
    Private Sub CheckBox2_Click(sender As Object, e As EventArgs) Handles CHK_SECANT_DIFFERENT_SECONDARY.Click
        Dim sh = LST.SelectedIndex
        Try
            MyW1(sh).Secant_EmptyPile_Different = CHK_SECANT_DIFFERENT_SECONDARY.Checked
            TXT_SECANT_DIAMETER2.Focus()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_SECANT_DIAMETER2_VALIDATING(sender As Object, e As CancelEventArgs) Handles TXT_SECANT_DIAMETER2.Validating
        Dim x As Double
        Dim errs = 0
        Try
            ValidatePositiveNumber(sender.text)
            x = CDbl(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the secondary pile size. For WallType 2 it then recomputes the secondary pile section
    ''' from the new size, so the section data follows the edited diameter.
    ''' </summary>
    Private Sub TXT_SECANT_DIAMETER2_VALIDATED(sender As Object, e As EventArgs) Handles TXT_SECANT_DIAMETER2.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sh = LST.SelectedIndex
        MyW1(sh).Secant_EmptyPile_Size = CDbl(TXT_SECANT_DIAMETER2.Text)
        If MyW1(sh).WallType = 2 Then SetSecondaryPileSection(MyW1(sh), P3.GeneralInfo)
    End Sub

    Private Sub CHK_Secant_UseMultipleEmptyPiles_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Secant_UseMultipleEmptyPiles.CheckedChanged
        PAN_Secant_EmptyPiles.Visible = CHK_Secant_UseMultipleEmptyPiles.Checked
    End Sub

    ''' <summary>
    ''' Despite its name, this handler is attached to CheckedChanged, so it also runs when code sets
    ''' the box. The WallType 2 recompute sits outside the Try, so an indexing failure there is not
    ''' swallowed.
    ''' </summary>
    Private Sub CHK_Secant_UseMultipleEmptyPiles_Click(sender As Object, e As EventArgs) Handles CHK_Secant_UseMultipleEmptyPiles.CheckedChanged
        Dim sh = LST.SelectedIndex
        Try
            MyW1(sh).Secant_MultipleEmptyPiles = CHK_Secant_UseMultipleEmptyPiles.Checked
        Catch ex As Exception
        End Try
        If MyW1(sh).WallType = 2 Then SetSecondaryPileSection(MyW1(sh), P3.GeneralInfo)
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only when the user commits a choice, not when code changes
    ''' SelectedIndex, so filling the list does not overwrite the stored count.
    ''' </summary>
    Private Sub CBX_Secant_EmptyPiles_SelectionChangedCommitted() Handles CBX_Secant_EmptyPiles.SelectionChangeCommitted
        Dim sh = LST.SelectedIndex
        Try
            ' If the selected item's text is not an integer, CInt throws and the stored count stays
            ' as it was.
            MyW1(sh).Secant_NemptyPiles = CInt(CBX_Secant_EmptyPiles.GetItemText(CBX_Secant_EmptyPiles.SelectedItem))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves five material edit buttons, told apart by their Tag: 0 steel, 1 concrete,
    ''' 2 rebar, 3 unreinforced-pile concrete, 4 timber. GoOn is True only when GetVals returned
    ''' True, and only then are the combo lists rebuilt.
    ''' </summary>
    Private Sub BTN_STEEL_EDIT_Click(sender As Object, e As EventArgs) Handles BTN_STEEL_EDIT.Click, BTN_CONC_Edit.Click, BTN_REBARSTEEL_EDIT.Click, BTN_CONC_UnreinforcedEdit.Click, BTN_TIMBERMAT_EDIT.Click
        Dim nMAT As Integer
        Dim nconcMAT As Integer
        Dim tag = CInt(sender.tag)
        Dim GoOn As Boolean
        Select Case tag
            Case Is = 0
                nMAT = CBX_SteelMat.SelectedIndex
                Dim F1 As New FRM_StructuralMaterials(nMAT, tag, False, True)
                GoOn = F1.GetVals
            Case Is = 1
                tag = 1
                nMAT = CBX_ConcMat.SelectedIndex
                ' Item 0 of CBX_UnreinforcedPiles is the "Same as reinforced piles" entry, so
                ' subtracting 1 turns the list index into a concrete index. For example, index 3
                ' gives concrete 2, and index 0 gives -1.
                nconcMAT = CBX_UnreinforcedPiles.SelectedIndex - 1
                Dim F1 As New FRM_StructuralMaterials(nMAT, tag, False, True)
                GoOn = F1.GetVals
            Case Is = 2
                nMAT = CBX_RebarMat.SelectedIndex
                Dim F1 As New FRM_StructuralMaterials(nMAT, tag, False, True)
                GoOn = F1.GetVals
            Case Is = 3
                ' The tag is set to 1 so the materials form opens in concrete mode. Because of
                ' this, the refresh below also takes the concrete branch.
                tag = 1
                nMAT = CBX_ConcMat.SelectedIndex
                nconcMAT = CBX_UnreinforcedPiles.SelectedIndex - 1
                ' With "Same as reinforced piles" selected, nconcMAT is -1, so no form opens and
                ' GoOn stays False. Nothing is then refreshed.
                If nconcMAT >= 0 Then
                    Dim F1 As New FRM_StructuralMaterials(nconcMAT, tag, False, True)
                    GoOn = F1.GetVals
                End If
            Case Is = 4
                nMAT = CBX_TimberMAT.SelectedIndex
                If nMAT >= 0 Then
                    Dim F1 As New FRM_StructuralMaterials(nMAT, tag, False, True)
                    GoOn = F1.GetVals
                End If
        End Select
        ' After an edit the materials in P3 may have been added or removed, so each list is
        ' rebuilt and the old index is clamped to the new upper bound. For example, nMAT 5 with
        ' Steel upper bound 3 selects item 3.
        If GoOn Then
            Select Case tag
                Case 0
                    UpdateMaterialList(CBX_SteelMat, P3.Steel)
                    nMAT = Math.Min(nMAT, P3.Steel.GetUpperBound(0))
                    CBX_SteelMat.SelectedIndex = nMAT
                Case 1
                    UpdateMaterialList(CBX_ConcMat, P3.Concrete)
                    nMAT = Math.Min(nMAT, P3.Concrete.GetUpperBound(0))
                    CBX_ConcMat.SelectedIndex = nMAT
                    UpdateMaterialList(CBX_UnreinforcedPiles, P3.Concrete)
                    ' UpdateMaterialList rebuilds the items from P3.Concrete alone, so the "Same
                    ' as reinforced piles" entry must be inserted again at position 0 before the
                    ' offset selection below.
                    CBX_UnreinforcedPiles.Items.Insert(0, "Same as reinforced piles")
                    nconcMAT = Math.Min(nconcMAT, P3.Concrete.GetUpperBound(0))
                    ' Adding 1 restores the offset for the inserted entry. A stored -1 selects
                    ' item 0, "Same as reinforced piles", and concrete 2 selects item 3.
                    CBX_UnreinforcedPiles.SelectedIndex = nconcMAT + 1
                Case 2
                    UpdateMaterialList(CBX_RebarMat, P3.RebarSteel)
                    nMAT = Math.Min(nMAT, P3.RebarSteel.GetUpperBound(0))
                    CBX_RebarMat.SelectedIndex = nMAT
                Case 3
                    UpdateMaterialList(CBX_ConcMat, P3.Concrete)
                    nMAT = Math.Min(nMAT, P3.Concrete.GetUpperBound(0))
                    CBX_ConcMat.SelectedIndex = nMAT
                    UpdateMaterialList(CBX_UnreinforcedPiles, P3.Concrete)
                    CBX_UnreinforcedPiles.Items.Insert(0, "Same as reinforced piles")
                    CBX_UnreinforcedPiles.SelectedIndex = nconcMAT + 1
                Case 4
                    UpdateMaterialList(CBX_TimberMAT, P3.Timber)
                    nMAT = Math.Min(nMAT, P3.Timber.GetUpperBound(0))
                    CBX_TimberMAT.SelectedIndex = nMAT
            End Select

        End If

    End Sub

    Private Sub CBX_COMB_MAN_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_COMB_MAN.SelectedIndexChanged
        Try
            ' NLST is updated here, and the T-section handlers below index MyW1 with it. The
            ' sheet-section list is then filled for the wall's type class and the chosen
            ' manufacturer text.
            NLST = LST.SelectedIndex
            PopulateCombinedSheetPileList(CBX_CMB_Section, MyW1(NLST).WallTypeClassIndex, CBX_COMB_MAN.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CHK_Tpanel_HasSkinWebReinf_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Tpanel_HasSkinWebReinf.CheckedChanged
        PAN_TpanelSkin.Visible = CHK_Tpanel_HasSkinWebReinf.Checked
    End Sub

    Private Sub CHK_T_UseFlangeR_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_T_UseFlangeR.CheckedChanged
        PAN_T_InnerFlangeR.Visible = CHK_T_UseFlangeR.Checked
    End Sub

    Private Sub CHK_T_UseMultiple_LayersWeb_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_T_UseMultiple_LayersWeb.CheckedChanged
        PAN_T_WebRebars2ndLayer.Visible = CHK_T_UseMultiple_LayersWeb.Checked
    End Sub

    Private Sub CBX_T_SkinBar_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_T_SkinBar.SelectedIndexChanged
        ' T-section reinforcement is read and written only on the first diaphragm, because ss is
        ' fixed at 0.
        Dim ss = 0
        Dim i = CBX_T_SkinBar.SelectedIndex
        Dim s As String = CBX_T_SkinBar.SelectedItem
        ' A SelectedIndex of -1 (no selection) leaves the data untouched. An item of a single
        ' space means "no bar": the name is set to a space and the diameter and area to zero. Any
        ' other item is looked up by name in Rebars through RebarFrom.
        If i >= 0 Then
            If s <> " " Then
                MyW1(NLST).Diaphragm(ss).Tsection_RBside = RebarFrom(Rebars, s)
            Else
                MyW1(NLST).Diaphragm(ss).Tsection_RBside.Name = " "
                MyW1(NLST).Diaphragm(ss).Tsection_RBside.D = 0
                MyW1(NLST).Diaphragm(ss).Tsection_RBside.Ast = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same selection rule as the skin bars: a single space clears the bar, and any other name is
    ''' resolved through RebarFrom. Here the bar is stored as R of the second web layer of
    ''' Diaphragm(0).
    ''' </summary>
    Private Sub CBX_T_WebBars2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_T_WebRebars2.SelectedIndexChanged
        Dim ss = 0
        Dim i = CBX_T_WebRebars2.SelectedIndex
        Dim s As String = CBX_T_WebRebars2.SelectedItem
        If i >= 0 Then
            If s <> " " Then
                MyW1(NLST).Diaphragm(ss).Tsection_Web2ndLayer.R = RebarFrom(Rebars, s)
            Else
                MyW1(NLST).Diaphragm(ss).Tsection_Web2ndLayer.R.Name = " "
                MyW1(NLST).Diaphragm(ss).Tsection_Web2ndLayer.R.D = 0
                MyW1(NLST).Diaphragm(ss).Tsection_Web2ndLayer.R.Ast = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same selection rule again, stored as R of the inner flange reinforcement of Diaphragm(0).
    ''' </summary>
    Private Sub CBX_T_InnerFlangeBars_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_T_InnerFlangeBars.SelectedIndexChanged
        Dim ss = 0
        Dim i = CBX_T_InnerFlangeBars.SelectedIndex
        Dim s As String = CBX_T_InnerFlangeBars.SelectedItem
        If i >= 0 Then
            If s <> " " Then
                MyW1(NLST).Diaphragm(ss).Tsection_InnerFlange.R = RebarFrom(Rebars, s)
            Else
                MyW1(NLST).Diaphragm(ss).Tsection_InnerFlange.R.Name = " "
                MyW1(NLST).Diaphragm(ss).Tsection_InnerFlange.R.D = 0
                MyW1(NLST).Diaphragm(ss).Tsection_InnerFlange.R.Ast = 0
            End If
        End If
    End Sub

    Private Sub TXT_T_WebRebars2_N_Validated(sender As Object, e As EventArgs) Handles TXT_T_WebRebars2_N.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Dim ss = 0
        ' VB's Int rounds down, so a validated entry such as "3.7" is stored as 3 bars. The stored
        ' count is then written back so the box shows the whole number that was kept.
        MyW1(NLST).Diaphragm(ss).Tsection_Web2ndLayer.nBars = Int(sender.Text)
        Try
            TXT_T_WebRebars2_N.Text = MyW1(NLST).Diaphragm(ss).Tsection_Web2ndLayer.nBars
        Catch
        End Try
        ' Invalidate asks the form to repaint, so anything drawn from the section data is redrawn
        ' with the new bar count.
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Only positivity is checked here, so a fractional entry passes and is rounded down by Int in
    ''' the Validated handler.
    ''' </summary>
    Private Sub TXT_T_WebRebars2_Validating(sender As Object, e As CancelEventArgs) Handles TXT_T_WebRebars2_N.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_T_InnerFlangeBars_N_Validated(sender As Object, e As EventArgs) Handles TXT_T_InnerFlangeBars_N.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Dim ss = 0
        ' The count is rounded down by Int and echoed back, as for the second web layer.
        MyW1(NLST).Diaphragm(ss).Tsection_InnerFlange.nBars = Int(sender.Text)
        Try
            TXT_T_InnerFlangeBars_N.Text = MyW1(NLST).Diaphragm(ss).Tsection_InnerFlange.nBars
        Catch
        End Try
        Me.Invalidate()
    End Sub

    Private Sub TXT_T_InnerFlangeBarsN_Validating(sender As Object, e As CancelEventArgs) Handles TXT_T_InnerFlangeBars_N.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    Private Sub TXT_T_RskinSpace_Validated(sender As Object, e As EventArgs) Handles TXT_T_RSkinSpace.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text

        Dim ss = 0
        ' Unlike the bar counts, the skin bar spacing is stored as a Double without rounding. The
        ' check in the Validating handler below gates it.
        MyW1(NLST).Diaphragm(ss).Tsection_RBspace = CDbl(s)

        Me.Invalidate()
    End Sub

    Private Sub TXT_T_RskinSpace_Validating(sender As Object, e As CancelEventArgs) Handles TXT_T_RSkinSpace.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' These three Click handlers write the T-section option flags to Diaphragm(0), and their
    ''' CheckedChanged counterparts above handle only panel visibility. Exceptions are discarded, so
    ''' a missing wall or diaphragm leaves the flag unset.
    ''' </summary>
    Private Sub CHK_T_UseFlangeR_Click(sender As Object, e As EventArgs) Handles CHK_T_UseFlangeR.Click
        Try
            MyW1(NLST).Diaphragm(0).Tsection_HasInnerFlangeReinf = CHK_T_UseFlangeR.Checked
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CHK_Tpanel_HasSkinWebReinf_Click(sender As Object, e As EventArgs) Handles CHK_Tpanel_HasSkinWebReinf.Click
        Try
            MyW1(NLST).Diaphragm(0).Tsection_DefineSideBars = CHK_Tpanel_HasSkinWebReinf.Checked
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CHK_T_Use2ndWebLayer_Click(sender As Object, e As EventArgs) Handles CHK_T_UseMultiple_LayersWeb.Click
        Try
            MyW1(NLST).Diaphragm(0).Tsection_UseWeb2ndLayer = CHK_T_UseMultiple_LayersWeb.Checked
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_T_Stirrup_Legs_Validated(sender As Object, e As EventArgs) Handles TXT_T_StirrupLegs.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Dim ss = 0
        ' The stirrup leg count is rounded down with Int and echoed back, so "3.5" is stored and
        ' shown as 3.
        MyW1(NLST).Diaphragm(ss).N_stirrup_legs = Int(sender.Text)
        Try
            TXT_T_StirrupLegs.Text = MyW1(NLST).Diaphragm(ss).N_stirrup_legs
        Catch
        End Try
        Me.Invalidate()
    End Sub

    Private Sub TXT_T_Stirrup_Legs_Validating(sender As Object, e As CancelEventArgs) Handles TXT_T_StirrupLegs.Validating
        Try
            Dim s As String
            s = sender.text
            ' The bounds 2.0 and 50.0 are passed to ValidatePositiveNumber, so a leg count outside
            ' that range cancels validation and shows the error message.
            Dim mi = 2.0
            Dim ma = 50.0
            ValidatePositiveNumber(s, mi, ma)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub BTN_DrawConcSec_Click(sender As Object, e As EventArgs) Handles BTN_DrawConcSec.Click
        Try
            ' Builds concrete sections from the current wall, with one array slot per diaphragm
            ' (upper bound nD). The design code comes from the active design section.
            Dim RC As New RCsolver
            Dim nD = MyW1(NLST).Diaphragm.GetUpperBound(0)
            Dim cS(nD) As ConcreteSection
            Dim code = P3.DesignSections(ModMain.nDesignSection).ConcCodeIndex
            ' The wall type class picks the integer option passed to
            ' Set_Dummy_ConcreteSectionsFromWall: 20 gives 0, 29 gives 1, 30 gives 2, and any
            ' other class gives 4. Only cS(0) is handed to FRM_DrawConcreteSection, and any
            ' exception while building is discarded.
            Select Case MyW1(NLST).WallTypeClassIndex
                Case 20
                    Set_Dummy_ConcreteSectionsFromWall(RC, MyW1(NLST), cS, code, True, 0, True, P3.GeneralInfo)
                Case 29
                    Set_Dummy_ConcreteSectionsFromWall(RC, MyW1(NLST), cS, code, True, 1, True, P3.GeneralInfo)
                Case 30
                    Set_Dummy_ConcreteSectionsFromWall(RC, MyW1(NLST), cS, code, True, 2, True, P3.GeneralInfo)
                Case Else
                    Set_Dummy_ConcreteSectionsFromWall(RC, MyW1(NLST), cS, code, True, 4, True, P3.GeneralInfo)
            End Select
            Dim f As New FRM_DrawConcreteSection(cS(0))
        Catch ex As Exception
        End Try
    End Sub


    Private Sub BTN_Interlock_BS_Click(sender As Object, e As EventArgs) Handles BTN_Interlock_FS.Click, BTN_Interlock_TF.Click, BTN_Interlock_SJ.Click, BTN_Interlock_DH.Click, BTN_Interlock_BS.Click, BTN_Interlock_KL.Click, BTN_Interlock_DHL.Click, BTN_Interlock_DJ.Click, BTN_Interlock_HG.Click, BTN_Interlock_TFX.Click
        ' Ten interlock buttons share this handler, and each button's Tag string is the interlock
        ' name. That name is copied to the plain sheet, to both box-sheet sheets and to both text
        ' boxes, so all interlock fields stay in step.
        Dim sh = LST.SelectedIndex
        Dim tag As String = sender.tag
        MyW1(sh).Sheet.Interlock = tag
        TXT_SheetInterlock.Text = tag
        TXT_BoxSheet_Interlock.Text = tag
        MyW1(sh).MyBoxSheet.SheetEquivalent.Interlock = tag
        MyW1(sh).MyBoxSheet.MyBaseSheet.Interlock = tag
    End Sub

    Private Sub CHK_UseManualReinforcement_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseManualReinforcement.CheckedChanged
        ' When manual reinforcement is on, the group boxes for automatic reinforcement are hidden.
        ' Unchecking leaves their visibility to other code, and only the edit button here follows
        ' the box in both states.
        If CHK_UseManualReinforcement.Checked = True Then
            EfgGroupBox7.Visible = False
            GRB_TpanelReinf.Visible = False
        Else
        End If
        BTN_EditCustomR.Visible = CHK_UseManualReinforcement.Checked
    End Sub

    ''' <summary>
    ''' The manual-rebar flag is stored on Diaphragm(0). If concrete effectiveness is below 50 the
    ''' user is offered 70, so 40 prompts and a Yes sets 70 and both effectiveness boxes.
    ''' UpdateMyWallForm then reloads the form from the wall and P3.
    ''' </summary>
    Private Sub CHK_UseManualReinforcement_Click(sender As Object, e As EventArgs) Handles CHK_UseManualReinforcement.Click
        Dim sh = LST.SelectedIndex
        MyW1(sh).Diaphragm(0).UseUserRebars = CHK_UseManualReinforcement.Checked
        If CHK_UseManualReinforcement.Checked Then
            EfgGroupBox7.Visible = False
            GRB_TpanelReinf.Visible = False
            If MyW1(sh).ConcreteEffectI < 50 Then
                Dim s = "Typical concrete effectiveness for reinforced concrete sections between 50 and 90% (when reinforcement is considered)."
                s += "Would you like to consider 70%?"
                If MsgBox(s, vbYesNo, MyProgName & ":  Warning") = vbYes Then
                    MyW1(sh).ConcreteEffectI = 70
                    TXT_ConcIeffect.Text = MyW1(sh).ConcreteEffectI
                    TXT_ConcIeffect2.Text = MyW1(sh).ConcreteEffectI
                End If
            End If
        End If
        UpdateMyWallForm(MyW1(sh), P3)
    End Sub

    Private Sub BTN_EditCustomR_Click(sender As Object, e As EventArgs) Handles BTN_EditCustomR.Click
        ' Opens the manual reinforcement editor with argument 0.
        LaunchManualReinfForm(0)
    End Sub



End Class
End Namespace
