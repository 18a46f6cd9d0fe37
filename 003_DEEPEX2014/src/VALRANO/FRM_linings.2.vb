' Event handlers that copy user edits from this form's controls into the wall entry selected in
' LST, held in the MyW1 array, and mostly into its first diaphragm section. Text boxes work in two
' steps: the Validating handler checks the text and, on failure, cancels the focus change and
' shows the exception message through ErrorProvider1; the Validated handler, which runs only if
' that check passed, clears the error and stores the value. Check boxes split their work:
' CheckedChanged shows or hides the dependent panel, and Click writes the flag into the model.
' Handlers that index MyW1 with the shared nLST rather than LST.SelectedIndex depend on nLST
' already matching the selected wall.
Imports DEEPEX2014.GeometryLib
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra
Imports DEEPEX2014.dxSectionTriangulator.GeometricPrimitives
Imports DEEPEX2014.MOD_SheetPiles
Imports DEEPEX2014.MOD_Materials.StructuralMaterials

Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both the positive-number check and the implicit string-to-Double conversion into D2 throw on
    ''' bad text, and either one cancels the focus change and shows the message beside the box.
    ''' </summary>
    Private Sub TXT_SECANT_DIAMETER2_VALIDATING(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_SECANT_DIAMETER2.Validating
        Dim D2 As Double
        Dim i As Integer = 0
        Try
            ValidatePositiveNumber(sender.text)
            D2 = sender.text
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The text reaching this point has passed the Validating check, so it is stored without
    ''' further checks; the secondary pile section is rebuilt only for walls whose WallType is 2.
    ''' </summary>
    Private Sub TXT_SECANT_DIAMETER2_VALIDATED(sender As Object, e As System.EventArgs) Handles TXT_SECANT_DIAMETER2.Validated
        ErrorProvider1.SetError(sender, "")
        Dim nLST2 As Integer = LST.SelectedIndex
        MyW1(nLST2).Secant_EmptyPile_Size = TXT_SECANT_DIAMETER2.Text
        If MyW1(nLST2).WallType = 2 Then
            SetSecondaryPileSection(MyW1(nLST2), Project3D.GeneralInfo)
        End If
    End Sub
    Private Sub CHK_Secant_UseMultipleEmptyPiles_CheckedChanged(sender As Object, e As System.EventArgs) Handles CHK_Secant_UseMultipleEmptyPiles.CheckedChanged
        PAN_Secant_EmptyPiles.Visible = CHK_Secant_UseMultipleEmptyPiles.Checked
    End Sub
    ''' <summary>
    ''' Despite its name, this handler is bound to CheckedChanged, so it also runs when the box is
    ''' changed from code. A failure while storing the flag is ignored.
    ''' </summary>
    Private Sub CHK_Secant_UseMultipleEmptyPiles_Click(sender As Object, e As System.EventArgs) Handles CHK_Secant_UseMultipleEmptyPiles.CheckedChanged
        Dim nLST2 As Integer = LST.SelectedIndex
        Try
            MyW1(nLST2).Secant_MultipleEmptyPiles = CHK_Secant_UseMultipleEmptyPiles.Checked
        Catch ex As Exception
        End Try
        If MyW1(nLST2).WallType = 2 Then
            SetSecondaryPileSection(MyW1(nLST2), Project3D.GeneralInfo)
        End If
    End Sub
    ''' <summary>
    ''' The combo text is converted implicitly to the empty-pile count; if the conversion fails, the
    ''' exception is ignored and the previous count stays.
    ''' </summary>
    Private Sub CBX_Secant_EmptyPiles_SelectionChangedCommitted() Handles CBX_Secant_EmptyPiles.SelectionChangeCommitted
        Dim nLST2 As Integer = LST.SelectedIndex
        Try
            MyW1(nLST2).Secant_NemptyPiles = CBX_Secant_EmptyPiles.Text
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' One handler serves five edit buttons, and the button's Tag picks the material kind: 0 steel,
    ''' 1 concrete, 2 rebar steel, 3 unreinforced concrete, 4 timber. GetVals stays False when no
    ''' materials form is opened, so the lists are then left untouched.
    ''' </summary>
    Private Sub BTN_STEEL_EDIT_Click(sender As Object, e As System.EventArgs) Handles BTN_STEEL_EDIT.Click, BTN_CONC_Edit.Click, BTN_REBARSTEEL_EDIT.Click, BTN_CONC_UnreinforcedEdit.Click, BTN_TIMBERMAT_EDIT.Click
        Dim nMat As Integer
        Dim nMat_ConcUnr As Integer
        Dim n As Integer = sender.tag
        Dim GetVals As Boolean
        Select Case n
            Case 0
                nMat = CBX_SteelMat.SelectedIndex
                Dim frm As New FRM_StructuralMaterials(nMat, n, False, True)
                GetVals = frm.GetVals
            Case 1
                n = 1
                nMat = CBX_ConcMat.SelectedIndex
                ' The unreinforced combo has "Same as reinforced piles" as item 0, so subtracting
                ' one gives the Concrete array index: selected index 3 gives entry 2, and index 0
                ' gives -1 for the "same as" choice.
                nMat_ConcUnr = CBX_UnreinforcedPiles.SelectedIndex - 1
                Dim frm As New FRM_StructuralMaterials(nMat, n, False, True)
                GetVals = frm.GetVals
            Case 2
                nMat = CBX_RebarMat.SelectedIndex
                Dim frm As New FRM_StructuralMaterials(nMat, n, False, True)
                GetVals = frm.GetVals
            Case 3
                ' Tag 3 is passed to the materials form as kind 1 so that the concrete list is
                ' edited, but the entry opened is the unreinforced selection rather than the
                ' reinforced one.
                n = 1
                nMat = CBX_ConcMat.SelectedIndex
                nMat_ConcUnr = CBX_UnreinforcedPiles.SelectedIndex - 1
                ' The form opens only when a specific concrete is chosen, not the "same as
                ' reinforced piles" item.
                If nMat_ConcUnr >= 0 Then
                    Dim frm As New FRM_StructuralMaterials(nMat_ConcUnr, n, False, True)
                    GetVals = frm.GetVals
                End If
            Case 4
                nMat = CBX_TimberMAT.SelectedIndex
                ' With no timber selected (index -1), no form is opened.
                If nMat >= 0 Then
                    Dim frm As New FRM_StructuralMaterials(nMat, n, False, True)
                    GetVals = frm.GetVals
                End If
        End Select
        If GetVals = True Then
            Select Case n
                Case 0
                    UpdateMaterialList(CBX_SteelMat, Project3D.Steel)
                    CBX_SteelMat.SelectedIndex = nMat
                ' A Tag 3 click also arrives in this branch, because n was reset to 1 above.
                Case 1
                    UpdateMaterialList(CBX_ConcMat, Project3D.Concrete)
                    CBX_ConcMat.SelectedIndex = nMat
                    ' The list is rebuilt from Project3D.Concrete and then the placeholder is put
                    ' back at position 0, so every concrete entry sits one index higher. The
                    ' stored index is clamped to the array's upper bound in case entries were
                    ' removed: 4 with an upper bound of 2 becomes 2, which selects item 3, while
                    ' -1 stays -1 and selects the placeholder.
                    UpdateMaterialList(CBX_UnreinforcedPiles, Project3D.Concrete)
                    CBX_UnreinforcedPiles.Items.Insert(0, "Same as reinforced piles")
                    nMat_ConcUnr = Math.Min(nMat_ConcUnr, Project3D.Concrete.GetUpperBound(0))
                    CBX_UnreinforcedPiles.SelectedIndex = nMat_ConcUnr + 1
                Case 2
                    UpdateMaterialList(CBX_RebarMat, Project3D.RebarSteel)
                    CBX_RebarMat.SelectedIndex = nMat
                Case 3
                    UpdateMaterialList(CBX_ConcMat, Project3D.Concrete)
                    nMat = Math.Min(nMat, Project3D.Concrete.GetUpperBound(0))
                    CBX_ConcMat.SelectedIndex = nMat
                    UpdateMaterialList(CBX_UnreinforcedPiles, Project3D.Concrete)
                    CBX_UnreinforcedPiles.Items.Insert(0, "Same as reinforced piles")
                    CBX_UnreinforcedPiles.SelectedIndex = nMat_ConcUnr + 1
                Case 4
                    UpdateMaterialList(CBX_TimberMAT, Project3D.Timber)
                    CBX_TimberMAT.SelectedIndex = nMat
            End Select
        End If

    End Sub

    ''' <summary>
    ''' This sets the shared nLST that the later handlers use. Any failure, such as having no wall
    ''' selected, is ignored and the section list is left as it was.
    ''' </summary>
    Private Sub CBX_COMB_MAN_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_COMB_MAN.SelectedIndexChanged
        Try
            nLST = LST.SelectedIndex
            PopulateCombinedSheetPileList(CBX_CMB_Section, MyW1(nLST).WallTypeClassIndex, CBX_COMB_MAN.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CHK_Tpanel_HasSkinWebReinf_CheckedChanged(sender As Object, e As System.EventArgs) Handles CHK_Tpanel_HasSkinWebReinf.CheckedChanged
        PAN_TpanelSkin.Visible = CHK_Tpanel_HasSkinWebReinf.Checked
    End Sub

    Private Sub CHK_T_UseFlangeR_CheckedChanged(sender As Object, e As System.EventArgs) Handles CHK_T_UseFlangeR.CheckedChanged
        PAN_T_InnerFlangeR.Visible = CHK_T_UseFlangeR.Checked
    End Sub

    Private Sub CHK_T_UseMultiple_LayersWeb_CheckedChanged(sender As Object, e As System.EventArgs) Handles CHK_T_UseMultiple_LayersWeb.CheckedChanged
        PAN_T_WebRebars2ndLayer.Visible = CHK_T_UseMultiple_LayersWeb.Checked
    End Sub

    ''' <summary>
    ''' A single-space item means no bar: the name is set to a space and the diameter and area are
    ''' zeroed instead of looking the name up with RebarFrom. Only diaphragm 0 is changed, and with
    ''' index -1 nothing happens.
    ''' </summary>
    Private Sub CBX_T_SkinBar_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_T_SkinBar.SelectedIndexChanged
        Dim i As Integer = 0
        Dim nBar As Integer = CBX_T_SkinBar.SelectedIndex
        Dim myBar As String = CBX_T_SkinBar.SelectedItem
        If nBar >= 0 Then
            If myBar <> " " Then
                MyW1(nLST).Diaphragm(i).Tsection_RBside = RebarFrom(Rebars, myBar)
            Else
                MyW1(nLST).Diaphragm(i).Tsection_RBside.Name = " "
                MyW1(nLST).Diaphragm(i).Tsection_RBside.D = 0.0
                MyW1(nLST).Diaphragm(i).Tsection_RBside.Ast = 0.0
            End If
        End If
    End Sub

    ''' <summary>
    ''' This follows the same lookup-or-blank rule as the skin bar handler, applied to the rebar of
    ''' the web's second layer.
    ''' </summary>
    Private Sub CBX_T_WebBars2_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_T_WebRebars2.SelectedIndexChanged
        Dim i As Integer = 0
        Dim nBar As Integer = CBX_T_WebRebars2.SelectedIndex
        Dim myBar As String = CBX_T_WebRebars2.SelectedItem
        If nBar >= 0 Then
            If myBar <> " " Then
                MyW1(nLST).Diaphragm(i).Tsection_Web2ndLayer.R = RebarFrom(Rebars, myBar)
            Else
                MyW1(nLST).Diaphragm(i).Tsection_Web2ndLayer.R.Name = " "
                MyW1(nLST).Diaphragm(i).Tsection_Web2ndLayer.R.D = 0.0
                MyW1(nLST).Diaphragm(i).Tsection_Web2ndLayer.R.Ast = 0.0
            End If
        End If
    End Sub

    ''' <summary>
    ''' This follows the same lookup-or-blank rule, applied to the inner flange rebar.
    ''' </summary>
    Private Sub CBX_T_InnerFlangeBars_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_T_InnerFlangeBars.SelectedIndexChanged
        Dim i As Integer = 0
        Dim nBar As Integer = CBX_T_InnerFlangeBars.SelectedIndex
        Dim myBar As String = CBX_T_InnerFlangeBars.SelectedItem
        If nBar >= 0 Then
            If myBar <> " " Then
                MyW1(nLST).Diaphragm(i).Tsection_InnerFlange.R = RebarFrom(Rebars, myBar)
            Else
                MyW1(nLST).Diaphragm(i).Tsection_InnerFlange.R.Name = " "
                MyW1(nLST).Diaphragm(i).Tsection_InnerFlange.R.D = 0.0
                MyW1(nLST).Diaphragm(i).Tsection_InnerFlange.R.Ast = 0.0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Int rounds toward negative infinity, so "3.7" is stored as 3, and the stored count is then
    ''' written back so the box shows the whole number actually used. Invalidate repaints the form
    ''' with the new value.
    ''' </summary>
    Private Sub TXT_T_WebRebars2_N_Validated(sender As Object, e As System.EventArgs) Handles TXT_T_WebRebars2_N.Validated
        ErrorProvider1.SetError(sender, "")
        Dim mystr As String = sender.text
        Dim i As Integer = 0
        MyW1(nLST).Diaphragm(i).Tsection_Web2ndLayer.nBars = Int(sender.Text)
        Try
            TXT_T_WebRebars2_N.Text = MyW1(nLST).Diaphragm(i).Tsection_Web2ndLayer.nBars
        Catch ex As Exception
        End Try
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' A rejection here stops the Validated handler above from running, so a non-positive count
    ''' never reaches the model.
    ''' </summary>
    Private Sub TXT_T_WebRebars2_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_T_WebRebars2_N.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' As with the web bars, Int truncates the text, for example "5.9" becomes 5, and the truncated
    ''' count is shown again in the box.
    ''' </summary>
    Private Sub TXT_T_InnerFlangeBars_N_Validated(sender As Object, e As System.EventArgs) Handles TXT_T_InnerFlangeBars_N.Validated
        ErrorProvider1.SetError(sender, "")
        Dim mystr As String = sender.text
        Dim i As Integer = 0
        MyW1(nLST).Diaphragm(i).Tsection_InnerFlange.nBars = Int(sender.Text)
        Try
            TXT_T_InnerFlangeBars_N.Text = MyW1(nLST).Diaphragm(i).Tsection_InnerFlange.nBars
        Catch ex As Exception
        End Try
        Me.Invalidate()
    End Sub

    Private Sub TXT_T_InnerFlangeBarsN_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_T_InnerFlangeBars_N.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The spacing is assigned straight from the text, without the Int truncation or write-back
    ''' used for the bar counts.
    ''' </summary>
    Private Sub TXT_T_RskinSpace_Validated(sender As Object, e As System.EventArgs) Handles TXT_T_RSkinSpace.Validated
        ErrorProvider1.SetError(sender, "")
        Dim mystr As String = sender.text
        Dim i As Integer = 0
        MyW1(nLST).Diaphragm(i).Tsection_RBspace = mystr
        Me.Invalidate()
    End Sub

    Private Sub TXT_T_RskinSpace_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_T_RSkinSpace.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Click is raised by user clicks but not when Checked is set from code, so filling the form
    ''' from the model does not write these flags back into diaphragm 0.
    ''' </summary>
    Private Sub CHK_T_UseFlangeR_Click(sender As Object, e As System.EventArgs) Handles CHK_T_UseFlangeR.Click
        Try
            MyW1(nLST).Diaphragm(0).Tsection_HasInnerFlangeReinf = CHK_T_UseFlangeR.Checked
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CHK_Tpanel_HasSkinWebReinf_Click(sender As Object, e As System.EventArgs) Handles CHK_Tpanel_HasSkinWebReinf.Click
        Try
            MyW1(nLST).Diaphragm(0).Tsection_DefineSideBars = CHK_Tpanel_HasSkinWebReinf.Checked
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CHK_T_Use2ndWebLayer_Click(sender As Object, e As System.EventArgs) Handles CHK_T_UseMultiple_LayersWeb.Click
        Try
            MyW1(nLST).Diaphragm(0).Tsection_UseWeb2ndLayer = CHK_T_UseMultiple_LayersWeb.Checked
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The leg count is truncated by Int before storing, so "4.5" becomes 4, and the box is
    ''' refreshed to show it.
    ''' </summary>
    Private Sub TXT_T_Stirrup_Legs_Validated(sender As Object, e As System.EventArgs) Handles TXT_T_StirrupLegs.Validated
        ErrorProvider1.SetError(sender, "")
        Dim mystr As String = sender.text
        Dim i As Integer = 0
        MyW1(nLST).Diaphragm(i).N_stirrup_legs = Int(sender.Text)
        Try
            TXT_T_StirrupLegs.Text = MyW1(nLST).Diaphragm(i).N_stirrup_legs
        Catch ex As Exception
        End Try
        Me.Invalidate()
    End Sub

    Private Sub TXT_T_Stirrup_Legs_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_T_StirrupLegs.Validating
        Try
            Dim s As String = sender.text
            ' Unlike the other counts, the leg count is checked against bounds 2 and 50.
            ValidatePositiveNumber(s, 2, 50)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The array holds one section per diaphragm entry, but only the first is drawn. Any exception
    ''' is caught and shown in a message, and the form does not open.
    ''' </summary>
    Private Sub BTN_DrawConcSec_Click(sender As Object, e As System.EventArgs) Handles BTN_DrawConcSec.Click
        Try
            Dim xR As New RCsolver
            Dim nSec As Integer = MyW1(nLST).Diaphragm.GetUpperBound(0)
            ' The array gets one slot for each diaphragm entry, since it is sized from the
            ' diaphragm array's upper bound.
            Dim RCSEC(nSec) As ConcreteSection
            ' The concrete code comes from the current design section, picked by the global
            ' nDesignSection.
            Dim ConcCode As Integer = Project3D.DesignSections(DEEPEX2014.nDesignSection).ConcCodeIndex
            ' The wall class index selects the integer option passed on: class 20 gives 0, 29
            ' gives 1, 30 gives 2, and every other class gives 4.
            Select Case MyW1(nLST).WallTypeClassIndex
                Case 20
                    Set_Dummy_ConcreteSectionsFromWall(xR, MyW1(nLST), RCSEC, ConcCode, True, 0, True, Project3D.GeneralInfo)
                Case 29
                    Set_Dummy_ConcreteSectionsFromWall(xR, MyW1(nLST), RCSEC, ConcCode, True, 1, True, Project3D.GeneralInfo)
                Case 30
                    Set_Dummy_ConcreteSectionsFromWall(xR, MyW1(nLST), RCSEC, ConcCode, True, 2, True, Project3D.GeneralInfo)
                Case Else
                    Set_Dummy_ConcreteSectionsFromWall(xR, MyW1(nLST), RCSEC, ConcCode, True, 4, True, Project3D.GeneralInfo)
            End Select
            Dim frm As New FRM_DrawConcreteSection(RCSEC(0))
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, MyProgName & ":  Error")
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all interlock buttons, and each button's Tag holds the interlock name.
    ''' The name is written to the plain sheet, the box sheet's equivalent sheet and its base sheet,
    ''' and to both interlock text boxes, so the two wall representations stay in step.
    ''' </summary>
    Private Sub BTN_Interlock_BS_Click(sender As Object, e As System.EventArgs) Handles BTN_Interlock_BS.Click, BTN_Interlock_DH.Click, BTN_Interlock_DHL.Click, BTN_Interlock_DJ.Click, BTN_Interlock_SJ.Click, BTN_Interlock_TF.Click, BTN_Interlock_TFX.Click, BTN_Interlock_HG.Click, BTN_Interlock_FS.Click, BTN_Interlock_KL.Click
        Dim i As Integer = LST.SelectedIndex
        Dim str As String = sender.tag
        MyW1(i).Sheet.Interlock = str
        TXT_SheetInterlock.Text = str
        TXT_BoxSheet_Interlock.Text = str
        MyW1(i).MyBoxSheet.SheetEquivalent.Interlock = str
        MyW1(i).MyBoxSheet.MyBaseSheet.Interlock = str
    End Sub

    Private Sub CHK_UseManualReinforcement_CheckedChanged(sender As Object, e As System.EventArgs) Handles CHK_UseManualReinforcement.CheckedChanged
        ' Checking hides the automatic reinforcement group boxes, but unchecking does not show
        ' them again; only the edit button follows the check state both ways.
        If CHK_UseManualReinforcement.Checked = True Then
            EfgGroupBox7.Visible = False
            GRB_TpanelReinf.Visible = False
        Else
        End If
        BTN_EditCustomR.Visible = CHK_UseManualReinforcement.Checked
    End Sub
    Private Sub CHK_UseManualReinforcement_Click(sender As Object, e As System.EventArgs) Handles CHK_UseManualReinforcement.Click
        Dim i As Integer = LST.SelectedIndex
        ' The flag is stored only on diaphragm 0, matching the single section drawn and edited
        ' elsewhere in this form.
        MyW1(i).Diaphragm(0).UseUserRebars = CHK_UseManualReinforcement.Checked
        If CHK_UseManualReinforcement.Checked = True Then
            EfgGroupBox7.Visible = False
            GRB_TpanelReinf.Visible = False
            ' For example, a stored effectiveness of 40 triggers the prompt; answering Yes sets it
            ' to 70 in the model and in both effectiveness text boxes, and No keeps 40.
            If MyW1(i).ConcreteEffectI < 50 Then
                Dim mystr As String = "Typical concrete effectiveness for reinforced concrete sections between 50 and 90% (when reinforcement is considered)."
                mystr = mystr & "Would you like to consider 70%?"
                Dim result = MsgBox(mystr, vbYesNo, MyProgName & ":  Warning")
                If result = vbYes Then
                    MyW1(i).ConcreteEffectI = 70
                    TXT_ConcIeffect.Text = MyW1(i).ConcreteEffectI
                    TXT_ConcIeffect2.Text = MyW1(i).ConcreteEffectI
                End If
            End If
        Else
        End If
        ' The whole form is refreshed from the wall after the flag change, whether or not the
        ' effectiveness was changed.
        UpdateMyWallForm(MyW1(i), Project3D)
    End Sub
    Private Sub BTN_EditCustomR_Click(sender As Object, e As System.EventArgs) Handles BTN_EditCustomR.Click
        LaunchManualReinfForm(0)
    End Sub
    ''' <summary>
    ''' iSEC selects which diaphragm section is passed to the editor; the button handler always
    ''' passes 0.
    ''' </summary>
    Private Sub LaunchManualReinfForm(iSEC As Integer)
        Dim i As Integer = LST.SelectedIndex
        Try
            Dim frm As New FRM_UserConcreteSection(0, 0, MyW1(i).Diaphragm(iSEC), True)
            ' GetValues decides whether anything is updated. When it is true, the same
            ' low-effectiveness prompt is shown, and this path also calls RecalcConcIxx after
            ' accepting 70.
            If frm.GetValues = True Then
                If MyW1(i).ConcreteEffectI < 50 Then
                    Dim mystr As String = "Typical concrete effectiveness for reinforced concrete sections between 50 and 90% (when reinforcement is considered)."
                    mystr = mystr & "Would you like to consider 70%?"
                    Dim result = MsgBox(mystr, vbYesNo, MyProgName & ":  Warning")
                    If result = vbYes Then
                        MyW1(i).ConcreteEffectI = 70
                        TXT_ConcIeffect.Text = MyW1(i).ConcreteEffectI
                        TXT_ConcIeffect2.Text = MyW1(i).ConcreteEffectI
                        RecalcConcIxx()
                    End If
                End If
                ' After the form refresh, the active, wall, passive and water values and the wall
                ' width are copied into their text boxes explicitly.
                UpdateMyWallForm(MyW1(i), Project3D)
                TXT_Sact.Text = MyW1(i).Sact
                TXT_Swall.Text = MyW1(i).S
                TXT_Spas.Text = MyW1(i).Spass
                TXT_Swater.Text = MyW1(i).Swater
                TXT_Dwall.Text = MyW1(i).W
            End If
        Catch ex As System.Exception
            ' The error box shows ex.ToString, which includes the stack trace, unlike the draw
            ' button, which shows only the message.
            MsgBox(ex.ToString, vbOKOnly, MyProgName & ":  Error")
        End Try
    End Sub
End Class
End Namespace
