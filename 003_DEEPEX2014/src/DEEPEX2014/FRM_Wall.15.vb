' Handles the wall form's section-reinforcement and prestressing controls, and writes each edit
' into the section data of the wall selected in LST. Handlers index MyW1 by LST.SelectedIndex;
' most return early when nothing is selected, while the prestress handlers rely on their error
' traps or Try blocks. Reinforcement edits go through FRM_UserConcreteSection and then refresh the
' spacing and width boxes. Prestressing edits go to Diaphragm(0).PRS. They are shown through
' DGV_PrestressedBars, whose row labels stay in step with the PrestressStrands list. Text-box
' handlers check and store the value on Validating, then clear the error marker and repaint on
' Validated.
Imports DEEPEX2014.ModResources
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_Reinforcement
Imports DEEPEX2014.MOD_ACI_318_19
Imports DEEPEX2014.MOD_PrestressedReinforcement
Imports netDxf.Units
Imports Networker

Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits System.Windows.Forms.Form

    Private Sub LaunchManualReinfForm(ByVal iSEC As Integer)
        ' The selected wall row decides which MyW1 entry the dialog edits; iSEC picks which
        ' diaphragm section of that wall is opened.
        Dim ActiveRow As Integer = LST.SelectedIndex
        Try
            Dim Ds As FRM_UserConcreteSection
            Dim xRebs As Integer = 0
            Dim yRebs As Integer = 0
            ' The rebar counts start at zero and the section object itself is handed to the
            ' dialog, so its edits are made on the wall's own diaphragm section.
            Ds = New FRM_UserConcreteSection(xRebs, yRebs, MyW1(ActiveRow).Diaphragm(iSEC), True)

            ' The form is refreshed only when GetValues returns True; otherwise the wall keeps its
            ' values and the boxes stay untouched.
            If Ds.GetValues Then
                ' An effectiveness below 50% with reinforcement prompts the user to switch to 70%.
                ' On Yes, both effectiveness boxes show the new value and RecalcConcIxx recomputes
                ' the concrete inertia before the form is refreshed.
                If MyW1(ActiveRow).ConcreteEffectI < 50 Then
                    Dim sMSG As String = "Typical concrete effectiveness for reinforced concrete sections between 50 and 90% (when reinforcement is considered)."
                    sMSG &= "Would you like to consider 70%?"
                    If MsgBox(sMSG, MsgBoxStyle.YesNo, MyProgName & ":  Warning") = MsgBoxResult.Yes Then
                        MyW1(ActiveRow).ConcreteEffectI = 70
                        TXT_ConcIeffect.Text = MyW1(ActiveRow).ConcreteEffectI
                        TXT_ConcIeffect2.Text = MyW1(ActiveRow).ConcreteEffectI
                        RecalcConcIxx(P3)
                    End If
                End If

                ' UpdateMyWallForm may change the wall's spacings and width, so the five boxes are
                ' rewritten from the wall afterwards.
                UpdateMyWallForm(MyW1(ActiveRow), P3)
                TXT_Sact.Text = MyW1(ActiveRow).Sact
                TXT_Swall.Text = MyW1(ActiveRow).S
                TXT_Spas.Text = MyW1(ActiveRow).Spass
                TXT_Swater.Text = MyW1(ActiveRow).Swater
                TXT_Dwall.Text = MyW1(ActiveRow).W
            End If
        Catch ex As Exception
            MsgBox(ex.ToString, , MyProgName & ":  Error")
        End Try
    End Sub

    Private Sub BTN_SecondaryPileReinf_Click(sender As Object, e As EventArgs) Handles BTN_SecondaryPileReinf.Click, BTN_SecondaryReinf2.Click
        Dim ActiveRow As Integer = LST.SelectedIndex

        Try

            ' The secondary pile section is set from the general project data before the dialog
            ' opens, so the dialog edits an up-to-date SecondaryPile.
            Call SetSecondaryPileSection(MyW1(ActiveRow), P3.GeneralInfo)

            Dim Ds As FRM_UserConcreteSection
            Dim xRebs As Integer = 0
            Dim yRebs As Integer = 0
            Ds = New FRM_UserConcreteSection(xRebs, yRebs, MyW1(ActiveRow).SecondaryPile, True)
            If Ds.GetValues Then
                UpdateMyWallForm(MyW1(ActiveRow), P3)
                TXT_Sact.Text = MyW1(ActiveRow).Sact
                TXT_Swall.Text = MyW1(ActiveRow).S
                TXT_Spas.Text = MyW1(ActiveRow).Spass
                TXT_Swater.Text = MyW1(ActiveRow).Swater
                TXT_Dwall.Text = MyW1(ActiveRow).W
            End If
        Catch ex As Exception
            MsgBox(ex.ToString, , MyProgName & ":  Error")
        End Try
    End Sub

    Private Sub CBX_SHEET_MAN_SelectCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles CBX_SHEET_MAN.SelectedValueChanged
        ' Manufacturer or country changes rebuild CBX_SheetPile1A, then copy its items one by one
        ' into CBX_SheetPileA, so both lists hold the same sections in the same order.
        PopulateSheetPileList(CBX_SheetPile1A, CBX_SHEET_MAN.Text, CBX_SHEET_COUNTRY.Text)
        CBX_SheetPileA.Items.Clear()
        For Each item As String In CBX_SheetPile1A.Items
            CBX_SheetPileA.Items.Add(item)
        Next
    End Sub

    Private Sub CBX_SHEET_COUNTRY_SelectCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles CBX_SHEET_COUNTRY.SelectedValueChanged
        PopulateSheetPileList(CBX_SheetPile1A, CBX_SHEET_MAN.Text, CBX_SHEET_COUNTRY.Text)
        CBX_SheetPileA.Items.Clear()
        For Each item As String In CBX_SheetPile1A.Items
            CBX_SheetPileA.Items.Add(item)
        Next
    End Sub

    Private Sub ChineseCodeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ChineseCodeToolStripMenuItem.Click
        Dim ActiveRow As Integer = LST.SelectedIndex
        ' With no wall selected (index -1), nothing is computed.
        If ActiveRow < 0 Then Exit Sub
        Dim dSp As Double = SetPassiveWallSpacing_CN_CODE(MyW1(ActiveRow), P3.GeneralInfo)
        ' The Chinese-code spacing is rounded to three decimals before storing, e.g. 1.23456
        ' becomes 1.235, so the box and the model hold the same value.
        MyW1(ActiveRow).Spass = Math.Round(dSp, 3)
        TXT_Spas.Text = MyW1(ActiveRow).Spass
    End Sub

    Private Sub ChineseCodeSactSwallToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ChineseCodeSactSwallToolStripMenuItem.Click
        Dim ActiveRow As Integer = LST.SelectedIndex
        If ActiveRow < 0 Then Exit Sub
        Dim dSp As Double = SetActiveWallSpacing_CN_CODE(MyW1(ActiveRow), P3.GeneralInfo)
        MyW1(ActiveRow).Sact = Math.Round(dSp, 3)
        TXT_Sact.Text = MyW1(ActiveRow).Sact
    End Sub

    Public Sub Form_loading(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' VoiceOffForForm is True while the form is loaded and reset to False when the form is
        ' hidden.
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub

    Private Sub CHK_UseGFRP_Click(sender As Object, e As EventArgs) Handles CHK_UseGFRP.Click
        Dim ActiveRow As Integer = LST.SelectedIndex
        If ActiveRow < 0 Then Exit Sub
        ' The GFRP choice is stored on the wall, and the GFRP panel and the ordinary rebar
        ' material panel are shown as exclusive alternatives.
        MyW1(ActiveRow).UseGFRP = CHK_UseGFRP.Checked
        PAN_GFRP.Visible = CHK_UseGFRP.Checked
        PAN_RebarMAT.Visible = Not PAN_GFRP.Visible
    End Sub


    Private Sub CBX_ConcSectionSubType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ConcSectionSubType.SelectedIndexChanged
        Dim ActiveRow As Integer = LST.SelectedIndex
        If ActiveRow < 0 Then Exit Sub
        ' Every diaphragm section of the wall gets the same prestress sub-type, taken from the
        ' combo index (0 rectangular, 1 significantly prestressed, 2 tee).
        For Each Ds As ConcreteSection In MyW1(ActiveRow).Diaphragm
            Ds.PRS.PrestressType = CBX_ConcSectionSubType.SelectedIndex
        Next
        UpdateReinfBoxesForPrestressedType(MyW1(ActiveRow))

    End Sub

    ''' <summary>
    ''' Visibility is decided from the first diaphragm section only. Any type outside 0 to 2 leaves
    ''' the GFRP check and panel hidden, the reinforcement group shown and the prestress group
    ''' hidden.
    ''' </summary>
    Private Sub UpdateReinfBoxesForPrestressedType(ByRef w As MOD_Walls.Wall)
        Dim bShowCHK_UseGFRP, bShow_PAN_GFRP As Boolean
        Dim bShow_EfgGroupBox7 As Boolean = True
        Dim bShow_GRB_PRESTRESSED As Boolean = False
        Select Case w.Diaphragm(0).PrestressType
            Case 0 ' ublade or rectangular 
                bShowCHK_UseGFRP = True
                ' Rectangular sections with user-defined rebars hide EfgGroupBox7, and the GFRP
                ' panel follows the wall's UseGFRP flag.
                If w.Diaphragm(0).UseUserRebars Then
                    bShow_EfgGroupBox7 = False
                End If
                bShow_PAN_GFRP = w.UseGFRP
            Case 1 ' significantly prestressed
                ' Prestressed sections swap EfgGroupBox7 for the prestress group and keep the GFRP
                ' panel hidden.
                bShow_EfgGroupBox7 = False
                bShow_GRB_PRESTRESSED = True
                bShowCHK_UseGFRP = True
            Case 2 ' tee section
                bShowCHK_UseGFRP = True
        End Select
        CHK_UseGFRP.Visible = bShowCHK_UseGFRP
        PAN_GFRP.Visible = bShow_PAN_GFRP
        EfgGroupBox7.Visible = bShow_EfgGroupBox7
        GRB_PRESTRESSED.Visible = bShow_GRB_PRESTRESSED
    End Sub


    ''' <summary>
    ''' Fills list of prestressing bar types in user control.
    ''' </summary>
    Private Sub UpdatePrestressReinf()

        ' Names are added in the order of PrestressedReinforcements, so a combo index equals a
        ' list index. The prestress handlers depend on this when they index
        ' PrestressedReinforcements by SelectedIndex.
        For Each R As PrestressedReinforcement In PrestressedReinforcements
            CBX_MAT_TYPE_PRESTRESS.Items.Add(R.R.Name)
        Next

    End Sub

    Private Sub UpdatePrestressUserGrid(ByRef C As ConcreteSection, ByRef D As DataGridView)
        ' print reinforcement layers and bars on DGV

        D.Rows.Clear()

        ' Row i is labelled "Group i+1" and shows the bar count with the bar name, e.g. 4 bars of
        ' a named type read "4 set <name>". The row-deleted handler relies on these labels to find
        ' which group was removed.
        If C.PRS.PrestressStrands.Count = 0 Then Exit Sub
        For iGroup = 0 To C.PRS.PrestressStrands.Count - 1
            D.Rows.Add()
            D.Item(0, iGroup).Value = "Group " & iGroup + 1
            D.Item(1, iGroup).Value = C.PRS.PrestressStrands(iGroup).nBars & " set " & C.PRS.PrestressStrands(iGroup).R.Name
        Next

    End Sub

    Private Sub CBX_MAT_TYPE_PRESTRESS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_MAT_TYPE_PRESTRESS.SelectedIndexChanged
        Dim ActiveRow As Integer = LST.SelectedIndex
        If ActiveRow < 0 Then Exit Sub
        ' The stored bar index is floored at 0, so an empty selection (-1) still gives a valid
        ' index for the reset below.
        Dim PrestressBarIndex As Integer = Math.Max(CBX_MAT_TYPE_PRESTRESS.SelectedIndex, 0)
        MyW1(ActiveRow).Diaphragm(0).PRS.PrestressBarIndex = PrestressBarIndex
        MyW1(ActiveRow).Diaphragm(0).PRS.PrestressMatType = PrestressParameters.ReturnPrestressMatOnBarIndex(CBX_MAT_TYPE_PRESTRESS.SelectedIndex)
        'REsetting user bar settings...
        MyW1(ActiveRow).Diaphragm(0).PRS.ResetUserBars(PrestressedReinforcements(MyW1(ActiveRow).Diaphragm(0).PRS.PrestressBarIndex))

    End Sub


    Private Sub CBX_PrestressLayout_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles CBX_PrestressLayout.SelectedIndexChanged
        ' option for PlacementMETHOD CBX_PrestressLayout

        Dim PAN_PRESTRESS_DIM_D_item, PAN_PRESTRESS_DIM_B_item, GRB_PrestressBars_item As Boolean
        Dim GRB_PRESTRESS_DIM_item As Boolean = True
        PAN_PRESTRESS_DIM_D_item = True

        ' Booleans left unset are False. Layouts 0 and 1 therefore show only the depth panel and
        ' the dimension group. Layout 2 adds the width panel. Layout 3 (user defined) hides the
        ' dimension controls and shows the bar grid instead.
        Select Case CBX_PrestressLayout.SelectedIndex
            Case 0 ' here the spacing is on D and centered on section
            Case 1 ' case on D and reference to start spacing on D
            Case 3 ' case user defined
                PAN_PRESTRESS_DIM_D_item = False
                GRB_PrestressBars_item = True
                GRB_PRESTRESS_DIM_item = False
            Case 2 ' case equal area distribution on bf
                PAN_PRESTRESS_DIM_B_item = True
        End Select

        PAN_PRESTRESS_DIM_D.Visible = PAN_PRESTRESS_DIM_D_item
        PAN_PRESTRESS_DIM_B.Visible = PAN_PRESTRESS_DIM_B_item
        GRB_PrestressBars.Visible = GRB_PrestressBars_item
        GRB_PRESTRESS_DIM.Visible = GRB_PRESTRESS_DIM_item

        Dim ActiveRow As Integer = LST.SelectedIndex
        ' Panel visibility is updated even with no wall selected, but the layout is stored only
        ' when a row exists. Invalidate then repaints the form for the new layout.
        If ActiveRow < 0 Then Exit Sub
        MyW1(ActiveRow).Diaphragm(0).PRS.PrestressBarLayout = CBX_PrestressLayout.SelectedIndex
        Invalidate()

    End Sub


    Private Sub CBX_PrestressLayout_Validated(sender As Object, e As EventArgs) Handles CBX_PrestressLayout.Validated
        Invalidate()
    End Sub

    Private Sub BTN_PrestressReset_Click(sender As Object, e As EventArgs) Handles BTN_PrestressReset.Click
        Dim ActiveRow As Integer = LST.SelectedIndex
        ' A bar type must be selected because its index picks the reinforcement copied into the
        ' new group.
        If ActiveRow < 0 OrElse CBX_MAT_TYPE_PRESTRESS.SelectedIndex < 0 Then Exit Sub

        Dim initNgroup As Integer = MyW1(ActiveRow).Diaphragm(0).PRS.PrestressStrands.Count
        Dim W As New ReinforcementLayer
        ' The new layer takes the selected bar type's reinforcement and is appended as the last
        ' group; the grid is rebuilt so the new row reads "Group n".
        W.R = PrestressedReinforcements(CBX_MAT_TYPE_PRESTRESS.SelectedIndex).R
        MyW1(ActiveRow).Diaphragm(0).PRS.PrestressStrands.Add(W)
        UpdatePrestressUserGrid(MyW1(ActiveRow).Diaphragm(0), DGV_PrestressedBars)

    End Sub

    Private Sub BTN_PrestressErase_Click(sender As Object, e As EventArgs) Handles BTN_PrestressErase.Click
        ' On Error Resume Next makes any failing statement, such as indexing MyW1 with no
        ' selection, be skipped without a message.
        On Error Resume Next

        Dim ActiveRow As Integer = LST.SelectedIndex
        ' All strand groups are removed and the grid is rebuilt empty.
        MyW1(ActiveRow).Diaphragm(0).PRS.PrestressStrands.Clear()
        UpdatePrestressUserGrid(MyW1(ActiveRow).Diaphragm(0), DGV_PrestressedBars)

    End Sub

    Private Sub DGV_PrestressBars_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_PrestressedBars.CellContentClick
        On Error Resume Next

        ' Only clicks in the description column (index 1) open the layer editor for that row's
        ' strand group.
        Select Case e.ColumnIndex
            Case 1
                Dim ActiveRow As Integer = LST.SelectedIndex
                Dim iGroup As Integer = e.RowIndex
                ' The editor receives the group's own layer and the selected bar type's
                ' reinforcement; the grid is then rebuilt so the row shows the group's current
                ' count and name.
                Dim R As New FRM_ReinforcementLayerEdit(MyW1(ActiveRow).Diaphragm(0).PRS.PrestressStrands(iGroup), PrestressedReinforcements(CBX_MAT_TYPE_PRESTRESS.SelectedIndex))
                UpdatePrestressUserGrid(MyW1(ActiveRow).Diaphragm(0), DGV_PrestressedBars)
                Call Me.Invalidate()
        End Select

    End Sub

    Private Sub DGV_PrestressBars_RowDeleted(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_PrestressedBars.UserDeletedRow
        On Error Resume Next

        Dim ActiveRow As Integer = LST.SelectedIndex
        ' The grid keeps its old labels after a user delete, so the first row whose label differs
        ' from "Group j+1" marks the removed group. E.g. deleting the 2nd of 3 leaves "Group
        ' 1","Group 3"; at j=1 the label mismatches, so strand 1 is removed. If every label still
        ' matches, ir keeps the row count, which points just past the kept rows.
        Dim ir As Integer = DGV_PrestressedBars.Rows.Count
        For j As Integer = 0 To DGV_PrestressedBars.Rows.Count - 1
            If DGV_PrestressedBars.Item(0, j).Value <> "Group " & j + 1 Then
                ir = j
                Exit For
            End If
        Next j
        MyW1(ActiveRow).Diaphragm(0).PRS.PrestressStrands.RemoveAt(ir)
        ' Rebuilding after removal renumbers the labels so they match the list again.
        UpdatePrestressUserGrid(MyW1(ActiveRow).Diaphragm(0), DGV_PrestressedBars)
        Call Me.Invalidate()

    End Sub

    Private Sub TXT_PrestressD_Validated(sender As Object, e As EventArgs) _
        Handles TXT_Prestress_Nx.Validated, TXT_Prestress_Ny.Validated,
                TXT_PrestressB.Validated,
                TXT_Prestress_Dx.Validated,
                TXT_PRS_tf.Validated, TXT_PRS_td.Validated, TXT_PRS_ti.Validated, TXT_PRS_H.Validated,
                TXT_PRS_CE.Validated, TXT_PRS_JACK_MAX_P.Validated, TXT_PRS_StrengthAtPrestress.Validated

        ' Validated follows only a Validating that was not cancelled, so the error marker set on
        ' failure is cleared here and the form repainted.
        ErrorProvider1.SetError(sender, "")
        Me.Invalidate()


    End Sub

    Private Sub TXT_Prestress_Dx_Validating(sender As Object, e As ComponentModel.CancelEventArgs) _
        Handles TXT_Prestress_Dx.Validating
        Try
            Dim ActiveRow As Integer = LST.SelectedIndex
            ' Any exception from the number check or the conversion goes to the Catch. There,
            ' cancelling keeps focus in the box and the message is shown beside it.
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            Dim iVal As Double = CDbl(TXT_Prestress_Dx.Text)
            MyW1(ActiveRow).Diaphragm(0).PRS.PrestressBar_D = iVal
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_PrestressB_Validating(sender As Object, e As ComponentModel.CancelEventArgs) _
        Handles TXT_PrestressB.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            Dim dval As Double = CDbl(TXT_PrestressB.Text)
            Dim ActiveRow As Integer = LST.SelectedIndex
            MyW1(ActiveRow).Diaphragm(0).PRS.PrestressBar_B = dval

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_PrestressNx_Validating(sender As Object, e As ComponentModel.CancelEventArgs) _
        Handles TXT_Prestress_Nx.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            ' CInt rounds to the nearest integer, and the text is rewritten with it, e.g. 3.6 is
            ' stored and shown as 4.
            Dim iNx As Integer = CInt(TXT_Prestress_Nx.Text)
            Dim ActiveRow As Integer = LST.SelectedIndex
            MyW1(ActiveRow).Diaphragm(0).PRS.PrestressSet_NbarsX = iNx
            sender.Text = iNx

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_PrestressNy_Validating(sender As Object, e As ComponentModel.CancelEventArgs) _
        Handles TXT_Prestress_Ny.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.Text
            Dim iNy As Integer = CInt(TXT_Prestress_Ny.Text)
            Dim ActiveRow As Integer = LST.SelectedIndex
            MyW1(ActiveRow).Diaphragm(0).PRS.PrestressSet_NbarsY = iNy
            sender.Text = iNy

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_PRS_ce_Validating(sender As Object, e As ComponentModel.CancelEventArgs) _
        Handles TXT_PRS_CE.Validating
        Try
            ' These section values must pass the positive-number check before they are stored on
            ' the prestress data.
            ValidatePositiveNumber(sender)
            Dim value As Double = sender.Text
            Dim val As Double = CDbl(TXT_PRS_CE.Text)
            Dim ActiveRow As Integer = LST.SelectedIndex
            MyW1(ActiveRow).Diaphragm(0).PRS.CE = val

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_PRS_ti_validating(sender As Object, e As ComponentModel.CancelEventArgs) _
        Handles TXT_PRS_ti.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim value As Double = sender.Text
            Dim val As Double = CDbl(TXT_PRS_ti.Text)
            Dim ActiveRow As Integer = LST.SelectedIndex
            MyW1(ActiveRow).Diaphragm(0).PRS.ti = val

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_PRS_tf_validating(sender As Object, e As ComponentModel.CancelEventArgs) _
        Handles TXT_PRS_tf.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim value As Double = sender.Text
            Dim val As Double = CDbl(TXT_PRS_tf.Text)
            Dim ActiveRow As Integer = LST.SelectedIndex
            MyW1(ActiveRow).Diaphragm(0).PRS.tf = val

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_PRS_td_validating(sender As Object, e As ComponentModel.CancelEventArgs) _
        Handles TXT_PRS_td.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim value As Double = sender.Text
            Dim val As Double = CDbl(TXT_PRS_td.Text)
            Dim ActiveRow As Integer = LST.SelectedIndex
            MyW1(ActiveRow).Diaphragm(0).PRS.td = val

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_PRS_h_validating(sender As Object, e As ComponentModel.CancelEventArgs) _
        Handles TXT_PRS_H.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim value As Double = sender.Text
            ' Values above 100 are cut to 100 before conversion, e.g. 120 is stored as 100.
            If value > 100 Then
                TXT_PRS_H.Text = "100"

            End If
            Dim val As Double = CDbl(TXT_PRS_H.Text)
            Dim ActiveRow As Integer = LST.SelectedIndex
            MyW1(ActiveRow).Diaphragm(0).PRS.H = val

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub CHK_PRS_JackLimit_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_PRS_JackLimit.CheckedChanged
        ' CheckedChanged also fires when the box is set from code, so it only toggles the panel.
        ' Click, which follows a user click, writes the flag to the model.
        PAN_PRS_JACK_MAX.Visible = CHK_PRS_JackLimit.Checked
    End Sub

    Private Sub CHK_PRS_JackLimit_Click(sender As Object, e As EventArgs) Handles CHK_PRS_JackLimit.Click
        If LST.SelectedIndex < 0 Then Exit Sub
        MyW1(LST.SelectedIndex).Diaphragm(0).PRS.jackAtStressLimit = CHK_PRS_JackLimit.Checked
    End Sub

    Private Sub TXT_PRS_JACK_MAX_P_validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_PRS_JACK_MAX_P.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim value As Double = sender.Text
            ' The jacking percentage is capped at 100 the same way as H.
            If value > 100 Then
                TXT_PRS_JACK_MAX_P.Text = "100"

            End If
            Dim val As Double = CDbl(TXT_PRS_JACK_MAX_P.Text)
            Dim ActiveRow As Integer = LST.SelectedIndex
            MyW1(ActiveRow).Diaphragm(0).PRS.jackPercentage = val

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    Private Sub TXT_PRS_StrengthAtPrestress_validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_PRS_StrengthAtPrestress.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim value As Double = sender.Text
            ' The check against 70 uses the value as typed, not the capped one. Entering 95 first
            ' sets the box to 90, then asks whether to use 2/3 of f'c. Yes replaces the text with
            ' Math.Round(200/3, 4) = 66.6667; No keeps 90.
            If value > 90 Then
                TXT_PRS_StrengthAtPrestress.Text = "90"
            End If
            If value > 70 Then
                Dim sMSG = "Typical values 2/3 of f'c. Would you like to use this value?"
                If MsgBox(sMSG, MsgBoxStyle.YesNo, MyProgName & ":  Initial strength at prestressing") = MsgBoxResult.Yes Then
                    TXT_PRS_StrengthAtPrestress.Text = Math.Round(2 / 3 * 100, 4)
                End If
            End If
            ' The stored percentage is read back from the box, so it reflects the cap or the
            ' accepted 66.6667.
            Dim val As Double = CDbl(TXT_PRS_StrengthAtPrestress.Text)
            Dim ActiveRow As Integer = LST.SelectedIndex
            MyW1(ActiveRow).Diaphragm(0).PRS.StrengthPercentAtJacking = val

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


End Class
End Namespace
