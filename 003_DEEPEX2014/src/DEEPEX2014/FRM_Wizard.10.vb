' Handles the wizard form's input events: numeric checks on a text box, upkeep of the three-column
' DGR grid, and showing, hiding or enabling groups of controls as radio buttons and check boxes
' change. Grid rows hold a value D in column 0, a second value in column 1 and TXT_Top minus D in
' column 2. The add, validating and validated handlers keep these columns in step, with
' Update_DGR_Row writing whole rows. While the shared flag GridsAreUpdatingB is set, most grid
' handlers return at once, so rows filled by code get no defaults and no cell checks. Other
' handlers read SoilCodes, the unit system in Project3D and the selected indices of CBX_Support
' and CBX_TiebackFreeLength to decide which inputs apply.
Imports DEEPEX2014.MOD_Wizard
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.MOD_OpenSections
Imports DEEPEX2014.MOD_General
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_Sections
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_SoilCodes
Imports Elegant.Ui
Imports System.Speech
Imports System.Math
Imports System.ComponentModel
Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any exception from ValidateNumber or from the conversion to Double lands in the catch, as
    ''' does a negative number. e.Cancel keeps focus in the box and the ErrorProvider shows the
    ''' message. Zero passes.
    ''' </summary>
    Private Sub TXT_DUR_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_DUR.Validating
        Try
            ValidateNumber(sender)
            Dim A As Double = sender.text
            If A < 0 Then Throw New Exception("Value must be positive or zero")
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the first support panel and hides the second. This method has no Handles clause;
    ''' RadioButton1_Click_2 sets the same state on a click.
    ''' </summary>
    Private Sub RB_SUP_EL1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        EFG_SUP2.Visible = False
        EFG_SUP1.Visible = True
    End Sub

    Private Sub RB_SUP_EL2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        EFG_SUP1.Visible = False
        EFG_SUP2.Visible = True
        ' Placing EFG_SUP2 where EFG_SUP1 sits makes the two panels swap in the same spot.
        EFG_SUP2.Location = EFG_SUP1.Location
    End Sub

    '*******************************************
    'GRID  CODE
    '

    Private Sub DGR_UserAddingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles DGR.RowsAdded
        ' While code is filling the grid, no default values are written into new rows.
        If GridsAreUpdatingB Then Exit Sub
        Dim I As Integer
        Dim DD As Double = 10
        Dim DeltaZ As Double
        I = DGR.Rows.Count - 1
        Try
            ' If TXT_h2B is not a number this conversion throws, and the empty catch leaves the
            ' new row as it was.
            Dim H As Double = TXT_h2B.Text
            Dim D1, H1 As Double
            ' With no rows, the first line starts at TXT_CantD minus TXT_h2B, and H1 is TXT_CantD
            ' itself.
            If I = -1 Then ' FIRST GRID LINE
                D1 = TXT_CantD.Text - TXT_h2B.Text
                H1 = TXT_CantD.Text
            Else
                If Project3D.GeneralInfo.UnitSystem = 1 Then
                    DD = 10
                Else
                    DD = 3.0
                End If

                D1 = DGR(0, Max(I - 2, 0)).Value + DD
                H1 = D1
            End If
            I -= 1

            Update_DGR_Row(D1, H1, I)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs when the user adds a row through the grid. Unlike the RowsAdded handler, it steps 2
    ''' past column 0 of the last row and sets H1 to D1 plus TXT_h2B. It then passes the index one
    ''' past the last row to Update_DGR_Row, and any error is swallowed.
    ''' </summary>
    Private Sub DGR_AddRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGR.UserAddedRow
        If GridsAreUpdatingB Then Exit Sub
        Dim I As Integer
        I = DGR.Rows.Count - 1
        Try
            Dim D1, H1 As Double
            If I = -1 Then ' FIRST GRID LINE
                D1 = TXT_CantD.Text - TXT_h2B.Text
                H1 = TXT_CantD.Text
            Else
                D1 = DGR(0, I).Value + 2
                H1 = D1 + TXT_h2B.Text
            End If
            I += 1
            Update_DGR_Row(D1, H1, I)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes one row: D1 to column 0, H1 to column 1, TXT_Top minus D1 to column 2, and a 1-based
    ''' header (row 0 shows 1). If TXT_Top is not numeric, columns 0 and 1 are already set when the
    ''' catch swallows the error, so the row is left partly updated. D1 is ByRef but is not changed
    ''' here.
    ''' </summary>
    Private Sub Update_DGR_Row(ByRef D1 As Double, ByVal H1 As Double, ByVal n As Integer)
        Try
            DGR.Item(0, n).Value = D1
            DGR.Item(1, n).Value = H1
            Dim LTOP As Double = TXT_Top.Text
            DGR.Item(2, n).Value = LTOP - D1

            DGR.Rows(n).HeaderCell.Value = (n + 1).ToString
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Checks a cell before the edit is accepted. In each column, text that does not convert to
    ''' Double is replaced by 2 and the edit passes. A negative value in column 0 or 1 sets
    ''' e.Cancel, which keeps the user in the cell. Each Throw only jumps to the empty catch, which
    ''' exits.
    ''' </summary>
    Private Sub DGR__CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGR.CellValidating
        Dim c As Integer
        Dim r As Integer
        Dim Str As String
        Dim D As Double
        Dim D0 As Double = 0
        Try
            If GridsAreUpdatingB Then Exit Sub
            c = e.ColumnIndex
            r = e.RowIndex
            Str = e.FormattedValue.ToString
            '
            ' CHECK  INPUT IS  NUMERIC
            '------------------------------------
            Select Case c
                Case 0
                    Try
                        D = CType(Str, Double)
                    Catch ex As Exception
                        DGR.Item(c, r).Value = 2
                        Exit Select
                    End Try

                    If D < D0 Then
                        e.Cancel = True
                        Throw New Exception
                    End If
                    ' Only column 0 stores the formatted text back into the cell at this stage.
                    DGR.Item(c, r).Value = Str
                    '
                    '  check second column
                    '-----------------------------------------------
                Case 1
                    Try
                        D = CType(Str, Double)
                    Catch ex As Exception
                        DGR.Item(c, r).Value = 2
                        Exit Select
                    End Try
                    If D < D0 Then
                        e.Cancel = True
                        Throw New Exception
                    End If
                Case 2
                    Try
                        D = CType(Str, Double)
                    Catch ex As Exception
                        DGR.Item(c, r).Value = 2
                        Exit Select
                    End Try
                    ' Column 2 must lie from TXT_Top minus TXT_D up to TXT_Top inclusive. With Top
                    ' 100 and D 30, values from 70 to 100 pass, while 65 or 105 cancel. If either
                    ' box is not numeric, the conversion throws before any cancel and the edit is
                    ' accepted.
                    D0 = TXT_Top.Text - TXT_D.Text
                    If D < D0 Then
                        e.Cancel = True
                        Throw New Exception
                    End If
                    D0 = TXT_Top.Text
                    If D > D0 Then
                        e.Cancel = True
                        Throw New Exception
                    End If
            End Select
            r = r

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs after an edit is accepted and rederives the other columns from the edited one, so the
    ''' row stays consistent. It has no GridsAreUpdatingB check. Edits in column 1 are not carried
    ''' to the other columns.
    ''' </summary>
    Private Sub DGR__CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGR.CellValidated
        Dim c As Integer
        Dim r As Integer
        Dim Str As String
        Dim D, Delta As Double
        Dim D0 As Double = 0
        Try
            c = e.ColumnIndex
            r = e.RowIndex
            Str = sender.item(c, r).Value.ToString
            '
            ' CHECK  INPUT IS  NUMERIC
            '------------------------------------
            Select Case c
                Case 0 '----------------------------------
                    D = CType(Str, Double)
                    ' A negative value is stored as its absolute value before it is used.
                    If D < 0 Then
                        D = Math.Abs(D)
                        DGR.Item(0, r).Value = D
                    End If
                    ' E.g. column 0 set to 12, with TXT_h2B 1.5 and TXT_Top 100, gives 13.5 in
                    ' column 1 and 88 in column 2.
                    Delta = TXT_h2B.Text
                    DGR.Item(1, r).Value = D + Delta
                    DGR.Item(2, r).Value = TXT_Top.Text - D

                Case 1 ' already Screened in "validating"
                Case 2
                    ' The reverse path: 88 entered in column 2, with TXT_Top 100 and TXT_h2B 1.5,
                    ' sets column 0 to 12 and column 1 to 13.5.
                    D = CType(Str, Double)
                    Delta = TXT_Top.Text
                    Delta -= D
                    DGR.Item(0, r).Value = Delta
                    D = Delta
                    Delta = TXT_h2B.Text
                    D += Delta
                    DGR.Item(1, r).Value = D

            End Select
            r = r

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Cancels the delete when the grid holds one row or none, so the user cannot remove the last
    ''' row. The flag skips this check during updates by code.
    ''' </summary>
    Private Sub DGR_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGR.UserDeletingRow
        Dim l As Integer
        If GridsAreUpdatingB Then Exit Sub
        Try
            l = sender.Rows.Count - 1
            If l > 0 Then
            Else
                e.Cancel = True
                Exit Sub
            End If
            l = e.Row.Index
        Catch ex As Exception
        End Try
    End Sub

    '*******************************************
    'SOIL CODES  CODE
    '*******************************************

    Private Sub RB_Code_ALLinDS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Each soil-code mode sets the same five controls. No code disables the code list and the
        ' link option. All-in-design-section enables both and shows the base-case box. All-in-one
        ' enables only the code list. One-case also shows the case label and case list. These
        ' CheckedChanged versions have no Handles clause; the Click handlers below set the same
        ' states.
        LAB_SoilCase.Visible = False
        CBX_SoilCodeCase.Visible = False
        CBX_SoilCode.Enabled = True
        CHK_LinkDesignSection.Enabled = True
        CHK_CreateBaseCase.Visible = True
    End Sub
    Private Sub RB_Code_No_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LAB_SoilCase.Visible = False
        CBX_SoilCodeCase.Visible = False
        CBX_SoilCode.Enabled = False
        CHK_LinkDesignSection.Enabled = False
        CHK_CreateBaseCase.Visible = False

    End Sub

    Private Sub RB_Code_AllinOne_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LAB_SoilCase.Visible = False
        CBX_SoilCodeCase.Visible = False
        CBX_SoilCode.Enabled = True
        CHK_LinkDesignSection.Enabled = False
        CHK_CreateBaseCase.Visible = False

    End Sub
    Private Sub RB_Code_OneCase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LAB_SoilCase.Visible = True
        CBX_SoilCodeCase.Visible = True
        CBX_SoilCode.Enabled = True
        CHK_LinkDesignSection.Enabled = False
        CHK_CreateBaseCase.Visible = False

    End Sub
    ''' <summary>
    ''' Refills the case list with the names in SoilCodes(J).S and selects the first. The list is
    ''' cleared before the loop, so any failure, such as a code with no cases, leaves the list empty
    ''' once the error is swallowed.
    ''' </summary>
    Private Sub CBX_SoilCode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_SoilCode.SelectedIndexChanged
        Dim I, J As Integer
        J = CBX_SoilCode.SelectedIndex
        Try
            CBX_SoilCodeCase.Items.Clear()
            For I = 0 To SoilCodes(J).S.Count - 1
                CBX_SoilCodeCase.Items.Add(SoilCodes(J).S(I).Name)
            Next
            CBX_SoilCodeCase.SelectedIndex = 0


        Catch ex As Exception

        End Try
    End Sub

    Private Sub CBX_LinkToBase_Checked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The base-case option can be used only while the design-section link is checked.
        CHK_CreateBaseCase.Enabled = CHK_LinkDesignSection.Checked
    End Sub

    Private Sub CheckBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_ModelHalf.Click
        ' Only the checked state acts: PictureBox3 replaces PictureBox2 and the circular shaft
        ' items are turned off. Unchecking changes nothing here.
        If CHK_ModelHalf.Checked = True Then
            PictureBox3.Visible = True
            PictureBox2.Visible = False
            EnableCircularShaftItems(False)
        Else
        End If
    End Sub

    Private Sub CheckBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UseRight.Click
        ' Checking this box shows PictureBox2 instead and also turns the circular shaft items off.
        If CHK_UseRight.Checked = True Then
            PictureBox3.Visible = False
            PictureBox2.Visible = True
            EnableCircularShaftItems(False)
        End If
    End Sub

    Private Sub RadioButton1_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_SUP_EL1.Click
        EFG_SUP2.Visible = False
        EFG_SUP1.Visible = True
    End Sub

    Private Sub RadioButton2_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_SUP_EL2.Click
        EFG_SUP1.Visible = False
        EFG_SUP2.Visible = True
        EFG_SUP2.Location = EFG_SUP1.Location
        ' The height is fixed to 300 only on this click path, not in RB_SUP_EL2_CheckedChanged.
        EFG_SUP2.Height = 300
    End Sub
    '*******************************************
    'SUPPORTS CODES
    '*******************************************

    Private Sub CheckBox1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_EquallySpace.Click
        ' Equal spacing takes a support count instead of TXT_h. PAN_hNextStage is toggled
        ' separately by the CheckedChanged handler for the same box.
        If sender.Checked = True Then
            TXT_Nsupports.Enabled = True
            TXT_h.Enabled = False
        Else
            TXT_Nsupports.Enabled = False
            TXT_h.Enabled = True
        End If

    End Sub

    Private Sub RadioButton1_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Q_twoStep.Click
        ' After a click, the two-step load inputs are enabled if this button is checked and
        ' disabled otherwise. The triangular handler does not touch these inputs.
        If sender.checked = True Then
            TXT_q1.Enabled = True
            TXT_q2.Enabled = True
            TXT_LQ1.Enabled = True
            TXT_LQ2.Enabled = True
        Else
            TXT_q1.Enabled = False
            TXT_q2.Enabled = False
            TXT_LQ1.Enabled = False
            TXT_LQ2.Enabled = False
        End If

    End Sub

    Private Sub RadioButton2_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Q_triangular.Click
        If sender.checked = True Then
            TXT_Qtriang.Enabled = True
            TXT_LQ_Triang.Enabled = True
        Else
            TXT_Qtriang.Enabled = False
            TXT_LQ_Triang.Enabled = False
        End If

    End Sub

    Private Sub RadioButton1_Click_4(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Code_No.Click
        ' Click versions of the soil-code mode handlers above, with the same control states.
        LAB_SoilCase.Visible = False
        CBX_SoilCodeCase.Visible = False
        CBX_SoilCode.Enabled = False
        CHK_LinkDesignSection.Enabled = False
        CHK_CreateBaseCase.Visible = False

    End Sub

    Private Sub RadioButton2_Click_4(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Code_ALLinDS.Click
        LAB_SoilCase.Visible = False
        CBX_SoilCodeCase.Visible = False
        CBX_SoilCode.Enabled = True
        CHK_LinkDesignSection.Enabled = True
        CHK_CreateBaseCase.Visible = True

    End Sub

    Private Sub RadioButton3_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Code_AllinOne.Click
        LAB_SoilCase.Visible = False
        CBX_SoilCodeCase.Visible = False
        CBX_SoilCode.Enabled = True
        CHK_LinkDesignSection.Enabled = False
        CHK_CreateBaseCase.Visible = False

    End Sub

    Private Sub RadioButton4_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Code_OneCase.Click
        LAB_SoilCase.Visible = True
        CBX_SoilCodeCase.Visible = True
        CBX_SoilCode.Enabled = True
        CHK_LinkDesignSection.Enabled = False
        CHK_CreateBaseCase.Visible = False

    End Sub

    Private Sub CheckBox2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_LinkDesignSection.Click
        ' Same rule as CBX_LinkToBase_Checked, run on a click of the link box.
        CHK_CreateBaseCase.Enabled = CHK_LinkDesignSection.Checked


    End Sub
    Private Sub RB_Metric_CheckedChanged(sender As Object, e As EventArgs)
        Dim U As Integer = -1
        Try

            ' The newly checked button's Tag is passed to Me_Convert_Units as the unit code. The
            ' button being unchecked does nothing. A Tag that does not convert to Integer ends in
            ' the empty catch, and no conversion runs.
            If sender.checked = True Then

                U = sender.Tag
                ' ############################################
                '  set units
                ' ############################################
                Me_Convert_Units(U)

            End If
        Catch ex As Exception

        End Try

    End Sub
    '**********************************
    'InitFormLocale
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    '**********************************
    'SOIL PRESSURE EVALUATION

    Private Sub RB_Paratie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Paratie.Click
        ' Paratie turns the classical-method options off. The conventional choice turns them on,
        ' and so does the handler below for RB_AnalysisBoth clicks.
        GRB_ClassicalMethods.Enabled = False
    End Sub

    Private Sub RB_Conventional_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Conventional.Click
        GRB_ClassicalMethods.Enabled = True
    End Sub

    Private Sub RB_ParatieClassic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_AnalysisBoth.Click
        GRB_ClassicalMethods.Enabled = True
    End Sub

    Private Sub RB_AnalysisBoth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_AnalysisBoth.CheckedChanged
        ' CheckedChanged fires for both the button being checked and the one being unchecked. The
        ' If part runs only for the newly checked one, but the panel line runs for both. As a
        ' result, each of PAN_LEM_NL, PAN_LEM_PIC and PAN_NL stays enabled only while its own
        ' button is checked. UpdateDescribe gets 2 here, 0 for conventional and 1 for Paratie.
        If RB_AnalysisBoth.Checked Then
            GRB_ClassicalMethods.Enabled = True
            CHK_ConsiderArching.Visible = True
            UpdateDescribe(2)
        End If
        PAN_LEM_NL.Enabled = RB_AnalysisBoth.Checked


    End Sub


    Private Sub RB_Conventional_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Conventional.CheckedChanged
        If RB_Conventional.Checked Then
            GRB_ClassicalMethods.Enabled = True
            ' The arching option is shown for Paratie and for the combined analysis, and hidden
            ' for the conventional one.
            CHK_ConsiderArching.Visible = False
            UpdateDescribe(0)
        End If

        PAN_LEM_PIC.Enabled = RB_Conventional.Checked

    End Sub
    Private Sub RB_Paratie_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Paratie.CheckedChanged
        If RB_Paratie.Checked Then
            GRB_ClassicalMethods.Enabled = False
            CHK_ConsiderArching.Visible = True
            UpdateDescribe(1)
        End If

        PAN_NL.Enabled = RB_Paratie.Checked
    End Sub

    ''' <summary>
    ''' b is the inverse of the check, so using an existing wall disables the three wall input
    ''' groups, and unchecking enables them again.
    ''' </summary>
    Private Sub CHK_UseExistingWall_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UseExistingWall.Click
        Dim b As Boolean
        If CHK_UseExistingWall.Checked = True Then
            b = False
        Else
            b = True
        End If
        GroupBox3.Enabled = b
        GroupBox6.Enabled = b
        GroupBox2.Enabled = b
    End Sub

    ''' <summary>
    ''' Acts only when CBX_Support index is 0. The free-length list and its label are then shown,
    ''' and the angle and Lb inputs are enabled when the free-length index is 0 or -1, disabled for
    ''' any later choice. For other support indices the list is hidden and the inputs keep their
    ''' state. This method has no Handles clause.
    ''' </summary>
    Private Sub RB_Tieback_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim B1 As Boolean
        If CBX_Support.SelectedIndex = 0 Then
            B1 = True
        End If
        CBX_TiebackFreeLength.Visible = B1
        LAB_TBFR.Visible = B1
        If CBX_Support.SelectedIndex = 0 Then
            Dim B2 As Boolean
            If CBX_TiebackFreeLength.SelectedIndex > 0 Then
                B2 = False
            Else
                B2 = True
            End If
            TXT_AngleB.Enabled = B2
            TXT_Lb.Enabled = B2
            LAB_Setback.Text = "Lb"
            GRB_6.Enabled = True
        End If
    End Sub


    Private Sub RB_Cantilever_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Cantilever.CheckedChanged
        ' A cantilever has neither support panel visible.
        If RB_Cantilever.Checked Then
            EFG_SUP1.Visible = False
            EFG_SUP2.Visible = False
        End If
    End Sub

    Private Sub RB_DiaphragmWall_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_DiaphragmWall.CheckedChanged
        ' Each wall-type button sets PBX_WallType to its own ImageList111 image and acts only when
        ' it becomes checked. The indices are RB_SoldierPile 0, RB_SheetPile 1, RB_SecantPile 2,
        ' RB_TangentPile 3, RB_DiaphragmWall 4, RB_SPTCWall 5 and RB_RT_Wall 6.
        If sender.Checked = True Then PBX_WallType.Image = ImageList111.Images(4)
    End Sub

    Private Sub RB_SoldierPile_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_SoldierPile.CheckedChanged
        If sender.Checked = True Then
            PBX_WallType.Image = ImageList111.Images(0)
            ' These handlers only enable the pile combo boxes; none of them disables them.
            CBX_SoldierPile1.Enabled = True
        End If
    End Sub

    Private Sub RB_SheetPile_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_SheetPile.CheckedChanged
        If sender.Checked = True Then
            PBX_WallType.Image = ImageList111.Images(1)
            CBX_SheetPile1.Enabled = True
        End If
    End Sub

    Private Sub RB_SecantPile_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_SecantPile.CheckedChanged
        If sender.Checked = True Then
            PBX_WallType.Image = ImageList111.Images(2)
            CBX_SoldierPile1.Enabled = True
        End If
    End Sub

    Private Sub RB_TangentPile_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_TangentPile.CheckedChanged
        If sender.Checked = True Then
            CBX_SoldierPile1.Enabled = True
            PBX_WallType.Image = ImageList111.Images(3)
        End If
    End Sub

    Private Sub RB_SPTCWall_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_SPTCWall.CheckedChanged
        If sender.Checked = True Then
            CBX_SoldierPile1.Enabled = True
            PBX_WallType.Image = ImageList111.Images(5)
        End If
    End Sub

    Private Sub RB_RT_Wall_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_RT_Wall.CheckedChanged
        If sender.Checked = True Then PBX_WallType.Image = ImageList111.Images(6)
    End Sub
    Private Sub CBX_TiebackFreeLength_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_TiebackFreeLength.SelectedIndexChanged
        EnableDisableTiebackFreeL()

    End Sub
    Private Sub EnableDisableTiebackFreeL()
        Dim b As Boolean = False
        ' Same condition as above but for visibility. b is true only when the CBX_Support index is
        ' 0 and the CBX_TiebackFreeLength index is 0 or below. E.g. support 0 with free-length 1
        ' hides the angle and Lb inputs and their labels.
        If CBX_Support.SelectedIndex = 0 Then
            b = True
            If CBX_TiebackFreeLength.SelectedIndex > 0 Then b = False
        End If

        TXT_AngleB.Visible = b
        TXT_Lb.Visible = b
        LAB_L32.Visible = b
        TXT_AngleB.Visible = b
        LAB_AngleB.Visible = b
        Label46.Visible = b
        LAB_Setback.Visible = b

    End Sub


    Private Sub CHK_EquallySpace_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_EquallySpace.CheckedChanged
        If CHK_EquallySpace.Checked Then
            PAN_hNextStage.Visible = False
        Else
            PAN_hNextStage.Visible = True
        End If
    End Sub

    Private Sub CHK_Toe_AutoDesign_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Toe_AutoDesign.CheckedChanged
        PAN_ToeFS.Visible = CHK_Toe_AutoDesign.Checked
    End Sub

    Private Sub RB_CircularShaft_CheckedChanged(sender As Object, e As EventArgs) Handles RB_CircularShaft.CheckedChanged
        PIC_Circular.Visible = RB_CircularShaft.Checked

    End Sub

    Private Sub RB_CircularClick(sender As Object, e As EventArgs) Handles RB_CircularShaft.Click
        ' The layout switch follows the click, while the circular picture follows CheckedChanged.
        EnableCircularShaftItems(RB_CircularShaft.Checked)
    End Sub
    ' ##################################################################################
    '  GUI Wall setup
    ' ##################################################################################
    Private Sub EnableCircularShaftItems(ByVal B1 As Boolean)
        Dim b2, b3 As Boolean
        ' When the circular items are turned on and soldier or tangent piles are chosen, the wall
        ' type moves to diaphragm first, because those two buttons are hidden next.
        If B1 Then
            If RB_SoldierPile.Checked Then b2 = True
            If RB_TangentPile.Checked Then b2 = True
            If b2 Then
                RB_DiaphragmWall.Checked = True
            End If


        End If
        ' b3 hides the two pile buttons and GRB_1, GRB_2, GRB_5 and GRB_6 while the circular
        ' groups show. The reverse happens when B1 is False, as CHK_ModelHalf and CHK_UseRight
        ' pass.
        b3 = Not B1
        RB_SoldierPile.Visible = b3
        RB_TangentPile.Visible = b3
        GRB_1.Visible = b3
        GRB_2.Visible = b3
        GRB_5.Visible = b3
        GRB_6.Visible = b3

        ' GRB_Circular is docked to fill on every call, even when it is being hidden.
        GRB_Circular.Dock = DockStyle.Fill
        GRB_Circular.Visible = B1
        LAB_Rshaft.Visible = B1
        GRB_RingAutoGen.Visible = B1
        b2 = False
    End Sub
    Private Sub RB_CircWaler_Steel_CheckedChanged(sender As Object, e As EventArgs) Handles RB_CircWaler_Steel.CheckedChanged
        ' The steel material list follows the section list, so both show only for a steel waler.
        CBX_RING_SteelSection.Visible = RB_CircWaler_Steel.Checked
        CBX_RingSteelMat.Visible = CBX_RING_SteelSection.Visible

    End Sub

    Private Sub RB_CircWaler_CONC_CheckedChanged(sender As Object, e As EventArgs) Handles RB_CircWaler_CONC.CheckedChanged
        ' Concrete waler inputs show only while the concrete option is checked.
        PAN_CircWalers.Visible = RB_CircWaler_CONC.Checked

    End Sub

    Private Sub CHK_CreateCapBeam_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_CreateCapBeam.CheckedChanged
        GRB_CapBeam.Visible = CHK_CreateCapBeam.Checked

    End Sub

    Private Sub CHK_ConstructLiners_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ConstructLiners.CheckedChanged
        GRB_LinerOptions.Visible = CHK_ConstructLiners.Checked
    End Sub

    Private Sub CHK_CircularWalers_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_CircularWalers.CheckedChanged
        GRB_Walers.Visible = CHK_CircularWalers.Checked

    End Sub

End Class
End Namespace
