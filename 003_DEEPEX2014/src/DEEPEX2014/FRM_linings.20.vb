' Event handlers for a wall-lining form. They edit the wall selected in LST, held in MyW1, and
' mostly change the prestressing data of its first diaphragm section, Diaphragm(0).PRS. Each
' handler reads LST.SelectedIndex and writes the control's value into that wall. It then refreshes
' panel visibility, or rebuilds the strand grid through UpdatePrestressUserGrid, so that grid row
' i always matches strand i. The Validating handlers parse the text and clamp some percentages
' before storing the value. If anything throws, they cancel the focus change and show the message
' on ErrorProvider1; the shared Validated handler later clears it and repaints. Option Strict Off
' lets the code use late-bound sender.Text and implicit number-to-text assignments.
Option Strict Off
Imports System.ComponentModel
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_Walls

Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by two buttons. It prepares the secondary pile section of the selected wall from
    ''' GeneralInfo, then opens the concrete section editor on MyW1(ind).SecondaryPile. Any
    ''' exception is reported in a message box rather than raised.
    ''' </summary>
    Private Sub BTN_SecondaryPileReinf_Click(sender As Object, e As EventArgs) Handles BTN_SecondaryPileReinf.Click, BTN_SecondaryReinf2.Click
        Dim ind As Integer
        ind = LST.SelectedIndex
        Try
            ' This runs before the editor is constructed, so the form receives the section as this
            ' call leaves it.
            SetSecondaryPileSection(MyW1(ind), Project3D.GeneralInfo)
            Dim CurrentSectionForm As FRM_UserConcreteSection
            CurrentSectionForm = New FRM_UserConcreteSection(0, 0, MyW1(ind).SecondaryPile, True)

            ' The wall is recomputed and the spacing and width boxes are refreshed only when
            ' GetValues returns True; otherwise the text fields keep their old values.
            If CurrentSectionForm.GetValues Then
                UpdateMyWallForm(MyW1(ind), Project3D)
                Me.TXT_Sact.Text = MyW1(ind).Sact
                Me.TXT_Swall.Text = MyW1(ind).S
                Me.TXT_Spas.Text = MyW1(ind).Spass
                Me.TXT_Swater.Text = MyW1(ind).Swater
                Me.TXT_Dwall.Text = MyW1(ind).W
            End If
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ":  Error")
        End Try
    End Sub

    ''' <summary>
    ''' Reads both the manufacturer text and the country text, so the sheet pile list is filtered by
    ''' both no matter which combo changed; the country handler below does the same.
    ''' </summary>
    Private Sub CBX_SHEET_MAN_SelectCommitted(sender As Object, e As EventArgs) Handles CBX_SHEET_MAN.SelectedValueChanged
        Dim man As String = CBX_SHEET_MAN.Text
        Dim country As String = CBX_SHEET_COUNTRY.Text

        Call PopulateSheetPileList(CBX_SheetPile1A, man, country)

        CBX_SheetPileA.Items.Clear()
        CBX_SheetPileA.Items.Add(CBX_SheetPile1A)
    End Sub

    Private Sub CBX_SHEET_COUNTRY_SelectCommitted(sender As Object, e As EventArgs) Handles CBX_SHEET_COUNTRY.SelectedValueChanged
        Dim man As String = CBX_SHEET_MAN.Text
        Dim country As String = CBX_SHEET_COUNTRY.Text

        Call PopulateSheetPileList(CBX_SheetPile1A, man, country)

        CBX_SheetPileA.Items.Clear()
        CBX_SheetPileA.Items.Add(CBX_SheetPile1A)
    End Sub

    ''' <summary>
    ''' Fills the passive spacing from the Chinese code routine, rounded to three decimals (e.g.
    ''' 1.23456 becomes 1.235) before it is stored and shown.
    ''' </summary>
    Private Sub ChineseCodeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChineseCodeToolStripMenuItem.Click

        Dim ind As Integer
        Dim nv As Double
        ind = LST.SelectedIndex
        If ind < 0 Then Exit Sub
        nv = SetPassiveWallSpacing_CN_CODE(MyW1(ind), Project3D.GeneralInfo)
        MyW1(ind).Spass = Math.Round(nv, 3)
        Me.TXT_Spas.Text = MyW1(ind).Spass
    End Sub

    ''' <summary>
    ''' Same pattern as the passive case, but for the active spacing Sact.
    ''' </summary>
    Private Sub ChineseCodeSactSwallToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChineseCodeSactSwallToolStripMenuItem.Click
        Dim ind As Integer
        Dim nv As Double
        ind = LST.SelectedIndex
        If ind < 0 Then Exit Sub
        nv = SetActiveWallSpacing_CN_CODE(MyW1(ind), Project3D.GeneralInfo)
        MyW1(ind).Sact = Math.Round(nv, 3)
        Me.TXT_Sact.Text = MyW1(ind).Sact
    End Sub


    ''' <summary>
    ''' VoiceOffForForm stays True while this form is loaded and visible, and is reset when the form
    ''' is hidden.
    ''' </summary>
    Public Sub Form_loading(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub

    ''' <summary>
    ''' Handled on Click rather than CheckedChanged, so setting Checked from code does not write to
    ''' the wall. The GFRP panel and the rebar material panel are always shown exclusively of each
    ''' other.
    ''' </summary>
    Private Sub CHK_UseGFRP_Click(sender As Object, e As EventArgs) Handles CHK_UseGFRP.Click
        Dim iw As Integer
        iw = LST.SelectedIndex
        If iw < 0 Then Exit Sub

        Me.MyW1(iw).UseGFRP = Me.CHK_UseGFRP.Checked
        Me.PAN_GFRP.Visible = Me.CHK_UseGFRP.Checked
        Me.PAN_RebarMAT.Visible = Not (Me.PAN_GFRP.Visible)
    End Sub

    Private Sub CBX_ConcSectionSubType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ConcSectionSubType.SelectedIndexChanged
        Dim iw As Integer = LST.SelectedIndex
        If iw < 0 Then Exit Sub
        ' Every diaphragm section gets the same prestress type. The combo index is stored
        ' directly, so the item order must match the eConcreteType values.
        For Each CSect In MyW1(iw).Diaphragm
            CSect.PRS.PrestressType = CBX_ConcSectionSubType.SelectedIndex
        Next

        UpdateReinfBoxesForPrestressedType(MyW1(iw))
    End Sub

    ''' <summary>
    ''' Sets reinforcement panel visibility from the type of Diaphragm(0) only. Defaults:
    ''' reinforcement group shown, prestress group, GFRP checkbox and GFRP panel hidden. Regular
    ''' shows the checkbox, lets the GFRP panel follow w.UseGFRP, and hides the reinforcement group
    ''' when user rebars are set. Prestress hides the reinforcement group and shows the prestress
    ''' group. Unbonded only adds the checkbox.
    ''' </summary>
    Private Sub UpdateReinfBoxesForPrestressedType(ByRef w As Wall)
        Dim firstReinforceBox, firstGFRPBox As Boolean
        Dim ReinforceBox As Boolean = True
        Dim PrestressBarsVisible As Boolean = False
        Select Case w.Diaphragm(0).PrestressType
            Case eConcreteType.eRegular
                firstReinforceBox = True
                If w.Diaphragm(0).UseUserRebars Then ReinforceBox = False
                firstGFRPBox = w.UseGFRP
            Case eConcreteType.ePrestress
                ReinforceBox = False
                PrestressBarsVisible = True
                firstReinforceBox = True
            Case eConcreteType.eUnBonded
                firstReinforceBox = True
        End Select


        Me.CHK_UseGFRP.Visible = firstReinforceBox
        Me.PAN_GFRP.Visible = firstGFRPBox
        Me.EfgGroupBox7.Visible = ReinforceBox
        Me.GRB_PRESTRESSED.Visible = PrestressBarsVisible
    End Sub

    ''' <summary>
    ''' Appends names without clearing, so item order equals the order of PrestressedReinforcements.
    ''' That lets SelectedIndex index that list directly in the handlers below.
    ''' </summary>
    Private Sub UpdatePrestressReinf()
        For Each bars As MOD_PrestressedReinforcement.PrestressedReinforcement In MOD_PrestressedReinforcement.PrestressedReinforcements
            CBX_MAT_TYPE_PRESTRESS.Items.Add(bars.R.Name)
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the grid with one row per strand. Column 0 holds a 1-based label and column 1 a
    ''' description; e.g. strand 0 with nBars 4 becomes "Group 1" and "4 set " followed by the
    ''' material name. The RowDeleted handler relies on these labels.
    ''' </summary>
    Private Sub UpdatePrestressUserGrid(ByRef C As ConcreteSection, ByRef D As DataGridView)
        D.Rows.Clear()
        If C.PRS.PrestressStrands.Count <> 0 Then
            For i As Integer = 0 To C.PRS.PrestressStrands.Count - 1
                D.Rows.Add()
                D.Item(0, i).Value = "Group " & i + 1
                D.Item(1, i).Value = C.PRS.PrestressStrands(i).nBars & " set " & C.PRS.PrestressStrands(i).R.Name
            Next i
        End If
    End Sub

    Private Sub CBX_MAT_TYPE_PRESTRESS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_MAT_TYPE_PRESTRESS.SelectedIndexChanged
        Dim iw As Integer = LST.SelectedIndex
        If iw < 0 Then Exit Sub

        Dim ir As Integer
        ' With no selection SelectedIndex is -1; the stored bar index is clamped to 0, while the
        ' material lookup receives the raw index.
        MyW1(iw).Diaphragm(0).PRS.PrestressBarIndex = Math.Max(CBX_MAT_TYPE_PRESTRESS.SelectedIndex, 0)
        MyW1(iw).Diaphragm(0).PRS.PrestressMatType = PrestressParameters.ReturnPrestressMatOnBarIndex(CBX_MAT_TYPE_PRESTRESS.SelectedIndex)
        ir = MyW1(iw).Diaphragm(0).PRS.PrestressBarIndex
        ' The user bars are reset to the material at the clamped index.
        MyW1(iw).Diaphragm(0).PRS.ResetUserBars(MOD_PrestressedReinforcement.PrestressedReinforcements(ir))

    End Sub

    ''' <summary>
    ''' Layouts 0 and 1 keep the defaults: D panel and parameter group shown, B panel and individual
    ''' bar group hidden. Layout 2 also shows the B panel. Layout 3 hides D and the parameters and
    ''' shows the individual bar group.
    ''' </summary>
    Private Sub CBX_PrestressLayout_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_PrestressLayout.SelectedIndexChanged
        Dim PrstBoxD As Boolean = True
        Dim PrstBoxB As Boolean
        Dim PrstBoxParameters As Boolean = True
        Dim PrstBoxInd As Boolean
        Select Case CBX_PrestressLayout.SelectedIndex
            Case 0
                Exit Select
            Case 1
                Exit Select
            Case 3
                PrstBoxD = False
                PrstBoxInd = True
                PrstBoxParameters = False
            Case 2
                PrstBoxB = True

        End Select

        Me.PAN_PRESTRESS_DIM_D.Visible = PrstBoxD
        Me.PAN_PRESTRESS_DIM_B.Visible = PrstBoxB
        Me.GRB_PrestressBars.Visible = PrstBoxInd
        Me.GRB_PRESTRESS_DIM.Visible = PrstBoxParameters

        ' Visibility is updated even with no wall selected; the layout is stored only when one is
        ' selected.
        Dim iw As Integer = LST.SelectedIndex
        If iw < 0 Then Exit Sub
        MyW1(iw).Diaphragm(0).PRS.PrestressBarLayout = CBX_PrestressLayout.SelectedIndex

        Me.Invalidate()
    End Sub

    Private Sub CBX_PrestressLayout_Validated(sender As Object, e As EventArgs) Handles CBX_PrestressLayout.Validated
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Appends one new strand layer whose material is the one selected in CBX_MAT_TYPE_PRESTRESS;
    ''' needs both a wall and a material selected.
    ''' </summary>
    Private Sub BTN_PrestressReset_Click(sender As Object, e As EventArgs) Handles BTN_PrestressReset.Click
        Dim iw As Integer = LST.SelectedIndex
        If iw < 0 OrElse CBX_MAT_TYPE_PRESTRESS.SelectedIndex < 0 Then Exit Sub

        Dim i As Integer = MyW1(iw).Diaphragm(0).PRS.PrestressStrands.Count
        Dim PS As New ReinforcementLayer
        PS.R = MOD_PrestressedReinforcement.PrestressedReinforcements(CBX_MAT_TYPE_PRESTRESS.SelectedIndex).R

        MyW1(iw).Diaphragm(0).PRS.PrestressStrands.Add(PS)
        UpdatePrestressUserGrid(MyW1(iw).Diaphragm(0), DGV_PrestressedBars)
    End Sub

    Private Sub BTN_PrestressErase_Click(sender As Object, e As EventArgs) Handles BTN_PrestressErase.Click
        ' Errors raised here are ignored and execution continues with the next statement.
        On Error Resume Next
        Dim iw As Integer
        iw = LST.SelectedIndex
        MyW1(iw).Diaphragm(0).PRS.PrestressStrands.Clear()
        UpdatePrestressUserGrid(MyW1(iw).Diaphragm(0), DGV_PrestressedBars)
    End Sub

    ''' <summary>
    ''' Only clicks in column 1, the description, are handled.
    ''' </summary>
    Private Sub DGV_PrestressBars_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_PrestressedBars.CellContentClick
        On Error Resume Next
        Select Case e.ColumnIndex
            Case 1
                Dim iw As Integer
                iw = LST.SelectedIndex
                Dim ir As Integer
                ir = e.RowIndex()
                ' The edit form receives the strand object itself and the currently selected
                ' material; the grid is rebuilt afterwards from the strands.
                Dim EditForm As New FRM_ReinforcementLayerEdit(MyW1(iw).Diaphragm(0).PRS.PrestressStrands(ir), MOD_PrestressedReinforcement.PrestressedReinforcements(CBX_MAT_TYPE_PRESTRESS.SelectedIndex))
                UpdatePrestressUserGrid(MyW1(iw).Diaphragm(0), DGV_PrestressedBars)
                Me.Invalidate()
        End Select
    End Sub
    ''' <summary>
    ''' The strand to remove is found from the stale labels of the rows that remain after a user
    ''' deletes one.
    ''' </summary>
    Private Sub DGV_PrestressBars_RowDeleted(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_PrestressedBars.UserDeletedRow
        On Error Resume Next
        Dim iw As Integer
        iw = LST.SelectedIndex

        ' The first row whose label differs from "Group j+1" sits where the deleted row was. E.g.
        ' Group 1, 2, 3 with Group 2 deleted leaves "Group 3" at j=1, so ir=1. If the last row is
        ' deleted, nothing differs and ir stays Rows.Count: three rows, delete the third,
        ' Rows.Count is 2, which is the deleted index.
        Dim ir As Integer = DGV_PrestressedBars.Rows.Count
        For j As Integer = 0 To DGV_PrestressedBars.Rows.Count - 1
            If DGV_PrestressedBars.Item(0, j).Value <> "Group " & j + 1 Then
                ir = j
                Exit For
            End If
        Next j
        MyW1(iw).Diaphragm(0).PRS.PrestressStrands.RemoveAt(ir)
        UpdatePrestressUserGrid(MyW1(iw).Diaphragm(0), DGV_PrestressedBars)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Shared by every prestress text box: clears the error left by a failed Validating and
    ''' repaints.
    ''' </summary>
    Private Sub TXT_PrestressD_Validated(sender As Object, e As EventArgs) Handles TXT_Prestress_Ny.Validated, TXT_PrestressB.Validated, TXT_Prestress_Nx.Validated, TXT_Prestress_Dx.Validated, TXT_PRS_tf.Validated, TXT_PRS_td.Validated, TXT_PRS_ti.Validated, TXT_PRS_H.Validated, TXT_PRS_CE.Validated, TXT_PRS_JACK_MAX_P.Validated, TXT_PRS_StrengthAtPrestress.Validated
        ErrorProvider1.SetError(sender, "")
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Any exception from ValidateNumber, the conversion or the wall index cancels the focus change
    ''' and shows its message.
    ''' </summary>
    Private Sub TXT_Prestress_Dx_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Prestress_Dx.Validating
        Dim num As Double
        Dim iw As Integer
        Try
            iw = LST.SelectedIndex
            ValidateNumber(sender)
            num = CDbl(sender.Text)
            num = CDbl(Me.TXT_Prestress_Dx.Text)
            MyW1(iw).Diaphragm(0).PRS.PrestressBar_D = num
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_PrestressB_Validating(sender As Object, e As CancelEventArgs) Handles TXT_PrestressB.Validating
        Dim num As Double
        Dim iw As Integer
        Try
            ValidateNumber(sender)
            num = CDbl(sender.Text)
            num = CDbl(Me.TXT_PrestressB.Text)
            iw = LST.SelectedIndex
            MyW1(iw).Diaphragm(0).PRS.PrestressBar_B = num
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' CInt rounds half to even, so "2.5" gives 2 and "3.6" gives 4. The whole number is written
    ''' back to the box so it shows what was stored.
    ''' </summary>
    Private Sub TXT_PrestressNx_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Prestress_Nx.Validating
        Dim num As Double
        Dim iw As Integer
        Try
            ValidateNumber(sender)
            num = CDbl(sender.Text)
            Dim nBar As Integer = CInt(Me.TXT_Prestress_Nx.Text)
            iw = LST.SelectedIndex
            MyW1(iw).Diaphragm(0).PRS.PrestressSet_NbarsX = nBar
            sender.Text = nBar
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same integer rounding and write-back as Nx, for the Y count.
    ''' </summary>
    Private Sub TXT_PrestressNy_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Prestress_Ny.Validating
        Dim num As Double
        Dim iw As Integer
        Try
            ValidateNumber(sender)
            num = CDbl(sender.Text)
            Dim nBar As Integer = CInt(Me.TXT_Prestress_Ny.Text)
            iw = LST.SelectedIndex
            MyW1(iw).Diaphragm(0).PRS.PrestressSet_NbarsY = nBar
            sender.Text = nBar
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Uses ValidatePositiveNumber instead of ValidateNumber; the value is read back from the box
    ''' and stored in PRS.CE.
    ''' </summary>
    Private Sub TXT_PRS_ce_Validating(sender As Object, e As CancelEventArgs) Handles TXT_PRS_CE.Validating
        Dim num As Double
        Dim iw As Integer
        Try
            ValidatePositiveNumber(sender)
            num = CDbl(sender.Text)
            num = CDbl(Me.TXT_PRS_CE.Text)
            iw = LST.SelectedIndex
            MyW1(iw).Diaphragm(0).PRS.CE = num
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same positive-number pattern, storing PRS.ti.
    ''' </summary>
    Private Sub TXT_PRS_ti_validating(sender As Object, e As CancelEventArgs) Handles TXT_PRS_ti.Validating
        Dim num As Double
        Dim iw As Integer
        Try
            ValidatePositiveNumber(sender)
            num = CDbl(sender.Text)
            num = CDbl(Me.TXT_PRS_ti.Text)
            iw = LST.SelectedIndex
            MyW1(iw).Diaphragm(0).PRS.ti = num
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same positive-number pattern, storing PRS.tf.
    ''' </summary>
    Private Sub TXT_PRS_tf_validating(sender As Object, e As CancelEventArgs) Handles TXT_PRS_tf.Validating
        Dim num As Double
        Dim iw As Integer
        Try
            ValidatePositiveNumber(sender)
            num = CDbl(sender.Text)
            num = CDbl(Me.TXT_PRS_tf.Text)
            iw = LST.SelectedIndex
            MyW1(iw).Diaphragm(0).PRS.tf = num
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same positive-number pattern, storing PRS.td.
    ''' </summary>
    Private Sub TXT_PRS_td_validating(sender As Object, e As CancelEventArgs) Handles TXT_PRS_td.Validating
        Dim num As Double
        Dim iw As Integer
        Try
            ValidatePositiveNumber(sender)
            num = CDbl(sender.Text)
            num = CDbl(Me.TXT_PRS_td.Text)
            iw = LST.SelectedIndex
            MyW1(iw).Diaphragm(0).PRS.td = num
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Values above 100 are replaced in the box by 100 and then re-read, so 120 is stored as 100.
    ''' </summary>
    Private Sub TXT_PRS_h_validating(sender As Object, e As CancelEventArgs) Handles TXT_PRS_H.Validating
        Dim num As Double
        Dim iw As Integer
        Try
            ValidatePositiveNumber(sender)
            num = CDbl(sender.Text)
            If num > 100 Then TXT_PRS_H.Text = 100
            num = CDbl(Me.TXT_PRS_H.Text)
            iw = LST.SelectedIndex
            MyW1(iw).Diaphragm(0).PRS.H = num
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' CheckedChanged, which also fires on changes made from code, drives only panel visibility;
    ''' the Click handler below writes to the wall.
    ''' </summary>
    Private Sub CHK_PRS_JackLimit_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_PRS_JackLimit.CheckedChanged
        Me.PAN_PRS_JACK_MAX.Visible = CHK_PRS_JackLimit.Checked
    End Sub

    Private Sub CHK_PRS_JackLimit_Click(sender As Object, e As EventArgs) Handles CHK_PRS_JackLimit.Click
        If LST.SelectedIndex < 0 Then Exit Sub
        MyW1(LST.SelectedIndex).Diaphragm(0).PRS.jackAtStressLimit = CHK_PRS_JackLimit.Checked
    End Sub

    ''' <summary>
    ''' Capped at 100 the same way as H before it is stored as the jack percentage.
    ''' </summary>
    Private Sub TXT_PRS_JACK_MAX_P_validating(sender As Object, e As CancelEventArgs) Handles TXT_PRS_JACK_MAX_P.Validating
        Dim num As Double
        Dim iw As Integer
        Try
            ValidatePositiveNumber(sender)
            num = CDbl(sender.Text)
            If num > 100 Then TXT_PRS_JACK_MAX_P.Text = 100
            num = CDbl(Me.TXT_PRS_JACK_MAX_P.Text)
            iw = LST.SelectedIndex
            MyW1(iw).Diaphragm(0).PRS.jackPercentage = num
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' The checks use the typed value: 95 first becomes 90 in the box, then the prompt appears
    ''' because 95 &gt; 70. Yes replaces the text with 66.6667 (2/3 × 100 to four places). The final
    ''' value is re-read from the box: 80 with No stores 80, 95 with No stores 90, 50 stores 50.
    ''' </summary>
    Private Sub TXT_PRS_StrengthAtPrestress_validating(sender As Object, e As CancelEventArgs) Handles TXT_PRS_StrengthAtPrestress.Validating

        Dim num As Double
        Dim iw As Integer
        Try
            ValidatePositiveNumber(sender)
            num = CDbl(sender.Text)
            If num > 90 Then TXT_PRS_StrengthAtPrestress.Text = 90
            If num > 70 Then
                Dim tStr As String = "Typical values 2/3 of f'c. Would you like to use this value?"
                Dim result As MsgBoxResult = MsgBox(tStr, MsgBoxStyle.YesNo, MyProgName & ":  Initial strength at prestressing")
                If result = MsgBoxResult.Yes Then
                    TXT_PRS_StrengthAtPrestress.Text = Math.Round(2 / 3 * 100, 4)

                End If
            End If


            num = CDbl(Me.TXT_PRS_StrengthAtPrestress.Text)
            iw = LST.SelectedIndex
            MyW1(iw).Diaphragm(0).PRS.StrengthPercentAtJacking = num

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
End Class
End Namespace
