' Event handlers for a wall lining form that check section inputs, keep the selected wall record
' MyW1(nLST) in step with the controls, and offer to recalculate section properties. The text-box
' validators accept 0 to 100, store a value only when it differs from the record, and then ask in
' Italian or English, chosen by LangNumber, before calling UpdateMyPipeProp or RecalcConcIxx.
' Wall-type choices switch which groups, rebar inputs and pictures are enabled, and
' Ask_ForChangeOfReinforcedConcreteProperties derives area and Ixx for pile walls from W and S.
' The user-beam grid is filled from the wall's UserBeams by Update_UserBeamList, and cell edits
' convert between Ixx and an equivalent thickness in both directions using the spacing in
' TXT_Swall.
Imports System.ComponentModel
Imports System.Math
Imports Clipper2Lib

Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.Create_Curves

Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when the reduction box loses focus. Any exception inside, including a failed numeric
    ''' conversion or the range check, cancels the focus change and shows the message beside the box
    ''' through ErrorProvider1.
    ''' </summary>
    Private Sub TXT_ThreadRed_Validating(sender As Object, e As CancelEventArgs) Handles TXT_ThreadReduce.Validating
        Dim MyVal As Double
        Try
            ValidateNumber(sender)
            ' The text is converted to Double implicitly, so text that is not a number throws and
            ' ends up in the outer Catch.
            MyVal = TXT_ThreadReduce.Text
            ' The bounds are inclusive, so 0 and 100 are both accepted.
            If MyVal < 0 Or MyVal > 100 Then Throw New System.Exception("Value must be between 0 and 100%")
            ' The value is stored only for Beam.Type 1 with the pipe-reduction box ticked. If it
            ' equals the stored value, nothing happens, so leaving the box again without editing
            ' it does not ask a second time.
            If MyW1(nLST).Beam.Type = 1 Then
                If Me.CHK_ThreadPipeRed.Checked = True Then
                    If Not MyW1(nLST).ThreadReduce = MyVal Then
                        MyW1(nLST).ThreadReduce = MyVal
                        Dim ANS As Integer
                        If LangNumber = 1 Then
                            ' LangNumber 1 selects the Italian wording; every other value gets the
                            ' English question.
                            ANS = MsgBox("Si desidera ricalcolare le proprietà strutturali della sezione?", MsgBoxStyle.YesNo, MyProgName & ":  Avviso")
                        Else
                            ANS = MsgBox("Would you like to recalculate structural properties?", MsgBoxStyle.YesNo, MyProgName & ": Warning")
                        End If
                        If ANS = vbYes Then
                            Try
                                ' If any of these three boxes does not convert, UpdateMyPipeProp
                                ' is skipped and the error is swallowed, but the tab below is
                                ' still selected.
                                Dim DD1 As Double = TXT_Dsp.Text
                                Dim TW1 As Double = TXT_TwSP.Text
                                Dim EFF1 As Double = TXT_ConcIeffect.Text
                                UpdateMyPipeProp(DD1, TW1, CHK_FillConc.Checked, EFF1)
                            Catch ex As Exception

                            End Try
                            ' After a Yes answer the second tab is shown, whether or not the
                            ' recalculation succeeded.
                            TabControl2.SelectedIndex = 1
                        End If
                    End If
                End If
            End If
        Catch Excep As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, Excep.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both concrete-effect boxes, so either box writes into the same ConcreteEffectI
    ''' field. This event fires only when Validating did not cancel, so the stored value has already
    ''' passed the 0 to 100 check.
    ''' </summary>
    Private Sub TXT_concIeffect_Validated(sender As Object, e As EventArgs) Handles _
        TXT_ConcIeffect.Validated, TXT_ConcIeffect2.Validated

        Me.ErrorProvider1.SetError(sender, "")
        Dim Mystring As String = sender.text
        Dim K As Integer = 0
        MyW1(nLST).ConcreteEffectI = sender.Text
        ' Invalidate requests a repaint of the form so the drawing reflects the new value.
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the thread-reduction validator, but without the checkbox
    ''' condition, and it selects TabPageSP by reference instead of by index.
    ''' </summary>
    Private Sub TXT_concIeffect_Validating(sender As Object, e As CancelEventArgs) Handles TXT_ConcIeffect.Validating
        Dim MyVal As Double
        Try
            ValidateNumber(sender)
            MyVal = TXT_ConcIeffect.Text
            If MyVal < 0 Or MyVal > 100 Then Throw New System.Exception("Value must be between 0 and 100%")
            If MyW1(nLST).Beam.Type = 1 Then
                If MyW1(nLST).ConcreteEffectI <> MyVal Then
                    MyW1(nLST).ConcreteEffectI = MyVal
                    Dim ANS As Integer
                    If LangNumber = 1 Then
                        ANS = MsgBox("Si desidera ricalcolare le proprietà strutturali della sezione?", MsgBoxStyle.YesNo, MyProgName & ":  Avviso")
                    Else
                        ANS = MsgBox("Would you like to recalculate structural properties?", MsgBoxStyle.YesNo, MyProgName & ": Warning")
                    End If
                    If ANS = vbYes Then
                        Try
                            Dim DD1 As Double = TXT_Dsp.Text
                            Dim TW1 As Double = TXT_TwSP.Text
                            Dim EFF1 As Double = TXT_ConcIeffect.Text
                            UpdateMyPipeProp(DD1, TW1, CHK_FillConc.Checked, EFF1)
                        Catch ex As Exception

                        End Try
                        TabControl2.SelectedTab = TabPageSP
                    End If
                End If
            End If
        Catch Excep As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, Excep.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Second concrete-effect box: it updates the same field but recalculates with RecalcConcIxx
    ''' and leaves the current tab unchanged.
    ''' </summary>
    Private Sub TXT_concIeffect2_Validating(sender As Object, e As CancelEventArgs) Handles TXT_ConcIeffect2.Validating
        Dim MyVal As Double
        Try
            ValidateNumber(sender)
            MyVal = TXT_ConcIeffect2.Text
            If MyVal < 0 Or MyVal > 100 Then Throw New System.Exception("Value must be between 0 and 100%")
            If MyW1(nLST).Beam.Type = 1 Then
                If MyW1(nLST).ConcreteEffectI <> MyVal Then
                    MyW1(nLST).ConcreteEffectI = MyVal
                    Dim ANS As Integer
                    If LangNumber = 1 Then
                        ANS = MsgBox("Si desidera ricalcolare le proprietà strutturali della sezione?", MsgBoxStyle.YesNo, MyProgName & ":  Avviso")
                    Else
                        ANS = MsgBox("Would you like to recalculate structural properties?", MsgBoxStyle.YesNo, MyProgName & ": Warning")
                    End If
                    If ANS = vbYes Then
                        Try
                            RecalcConcIxx()
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End If
        Catch Excep As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, Excep.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Wired to both CheckedChanged and Click, so it can run twice for one selection. It acts only
    ''' when the button is checked, and nothing happens when it becomes unchecked.
    ''' </summary>
    Private Sub RB_RT_Wall_CheckedChanged(sender As Object, e As EventArgs) Handles RB_RT_Wall.CheckedChanged, RB_RT_Wall.Click

        If RB_RT_Wall.Checked = True Then
            GRB_UserBeams.Enabled = False
            GRB_UserBeams.Visible = False
            PBX_WallType.Image = ImageList1.Images(6)
            PBX_WallType.Visible = True
            GRB_SheetPiles.Enabled = False
            GRB_SheetPiles1.Enabled = False
            GRB_SoldierPiles.Enabled = False
            GRB_SoldierPiles2.Enabled = False
            GRB_Rebar1.Enabled = False
            GRB_Rebar2.Enabled = False
            CBX_SoldierPile1.Visible = False
            CBX_SheetPile1A.Visible = False
            BTN_Edit_RT_Wall.Visible = True
            BTN_Edit_RT_Wall.Enabled = True
        End If
    End Sub

    Private Sub BTN_Edit_RT_Wall_Click(sender As Object, e As EventArgs) Handles BTN_Edit_RT_Wall.Click
        Dim Joined As Boolean = False
        ' The current section index is passed twice, together with MyWindex. The form is disposed
        ' as soon as the constructor has returned.
        Dim FRM As New FRM_RT_Wall(False, Joined, nSectionCur, MyWindex, nSectionCur)
        If Joined Then

        End If
        FRM.Dispose()
    End Sub

    ''' <summary>
    ''' Stores the reinforcement flag on the selected wall and reconfigures the pile-related
    ''' controls. An empty selection (SelectedIndex -1) is clamped to the first wall.
    ''' </summary>
    Private Sub CHK_UseReinf_Changed(UseReinforcement As Boolean)
        Dim X, Y As Double

        nLST = LST.SelectedIndex
        nLST = Math.Max(nLST, 0)
        MyW1(nLST).UseReinforcement = UseReinforcement
        '
        ' if a reinforced concrete wall type is chosen
        '
        If RB_SecantPile.Checked Or RB_TangentPile.Checked Or RB_SoldierPile.Checked Then
            ' Reinforced or plain-concrete piles use pictures 7, 8 and 9 and disable the
            ' bottom-rebar inputs. Otherwise pictures 2, 3 and 0 are used and those inputs are
            ' enabled again.
            If MyW1(nLST).UseReinforcement Or MyW1(nLST).UsePlainConcrete Then
                ' reinforced concrete pile section
                EnableWallTypeParameters(False, False, True, MyW1(nLST).UseMultipleSlabs, False, MyW1(nLST), False)
                If RB_SecantPile.Checked Then
                    PBX_WallType.Image = ImageList1.Images(7)
                End If
                If RB_TangentPile.Checked Then
                    PBX_WallType.Image = ImageList1.Images(8)
                End If
                If RB_SoldierPile.Checked Then
                    PBX_WallType.Image = ImageList1.Images(9)
                End If
                TXT_NRbot.Enabled = False
                TXT_AsBot.Enabled = False
                TXT_Cbot.Enabled = False
                CBX_Rbot.Enabled = False
                CBX_SoldierPile1.Enabled = False

                SHEAR_REINF_ENABLE(True)
                TXT_Bf.Enabled = False
                ' Plain concrete has no rebars, so the rebar inputs are turned off completely. A
                ' reinforced section enables them with a first argument of True.
                If MyW1(nLST).UsePlainConcrete Then
                    EnableRebars(False, False)
                Else
                    EnableRebars(True, False)
                End If
                ' Both sides are rounded to 3 decimals before comparing, so small floating
                ' differences do not trigger auto-dimensioning. For example, W 0.6 with H 0.6 and
                ' ConvDX 1 matches, and the wall is left as it is.
                If Not Math.Round(MyW1(nLST).W, 3) = Math.Round(MyW1(nLST).Diaphragm(0).H * MOD_3D_Project.Project3D.GeneralInfo.ConvDX, 3) Then
                    AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
                    TXT_Dwall.Text = MyW1(nLST).W
                End If
            Else
                ' simple reinforced concrete pile section
                If RB_SecantPile.Checked Then
                    PBX_WallType.Image = ImageList1.Images(2)
                End If
                If RB_TangentPile.Checked Then
                    PBX_WallType.Image = ImageList1.Images(3)
                End If
                If RB_SoldierPile.Checked Then
                    PBX_WallType.Image = ImageList1.Images(0)
                End If
                TXT_NRbot.Enabled = True
                TXT_AsBot.Enabled = True
                TXT_Cbot.Enabled = True
                CBX_Rbot.Enabled = True
                CBX_SoldierPile1.Enabled = True
                EnableWallTypeParameters(True, False, False, MyW1(nLST).UseMultipleSlabs, False, MyW1(nLST), False)
                SHEAR_REINF_ENABLE(False)
            End If
        End If

        '
        '  misc
        '
        Dim MyIdx As Integer = LST.SelectedIndex
        MyIdx = Math.Max(MyIdx, 0)
        Try
            ' A failure while enabling the material controls is ignored, so the picture update
            ' below still runs.
            Enable_Materials(MyW1(MyIdx))
        Catch ex As Exception

        End Try

        ' Whatever picture the branches above chose is replaced here by the gallery image at the
        ' wall's WallTypeClassIndex.
        PBX_WallType.Image = GAL_SoldierPiles.Items(MyW1(MyIdx).WallTypeClassIndex).image
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Stores both concrete flags on the selected wall, then, if reinforcement is on, asks whether
    ''' to recompute area and Ixx for pile wall types 0, 2 and 3.
    ''' </summary>
    Private Sub Ask_ForChangeOfReinforcedConcreteProperties( _
        UsePlainConc As Boolean, UseReinf As Boolean)
        Dim OldUseReinf As Boolean
        '
        '  ask to update properties
        '
        If InitVals Then Exit Sub
        OldUseReinf = MyW1(nLST).UseReinforcement
        MyW1(nLST).UsePlainConcrete = UsePlainConc
        MyW1(nLST).UseReinforcement = UseReinf
        ' The flags are already saved at this point. Without reinforcement the method stops here,
        ' without a prompt or any recalculation.
        If Not MyW1(nLST).UseReinforcement Then Exit Sub
        Dim Msg As String
        If UsePlainConc Then
            Msg = "You are changing wall section properties to a plain concrete pile section!!!" & vbCrLf
            Msg += "This option is useful in simulating single soil mix walls. " & vbCrLf
            Msg += "Only the tension strength of concrete will be used." & vbCrLf
            Msg += "It is recommended to recalculate section properties." & vbCrLf
            Msg += "Would you like to recalculate section properties?"
        Else
            Msg = "You are changing wall properties to a REINFORCED CONCRETE PILE SECTION !!!" & vbCrLf
            Msg += "It is recommended to recalculate section properties." & vbCrLf
            Msg += "Would you like to recalculate section properties?"
        End If

        Dim Ans As Integer = MsgBox(Msg, MsgBoxStyle.YesNo, MyProgName & ": WARNING")

        ' reinforced concrete circular pile section, simplified hypotheses
        Dim D, S, eq_area, eq_area_X, eq_I_X As Double ' currently only circular reinforced concrete pile sections may be modelled
        ' ConvLD is 12 for unit systems below 2 and the project's ConvLD otherwise. For example, W
        ' 2 with ConvLD 12 gives D 24.
        Dim ConvLD As Double = 12
        If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem >= 2 Then ConvLD = MOD_3D_Project.Project3D.GeneralInfo.ConvLD

        If MyW1(nLST).UseReinforcement = True And Ans = vbYes Then
            If UsePlainConc = True Then
                ' update thickness, section, I
                Select Case MyW1(nLST).WallType
                    ' The plain-concrete cases 0, 2 and 3 all get equivalent area and Ixx from
                    ' SecantCirclesProperties, which returns them through its by-reference
                    ' arguments. Any other wall type leaves the section unchanged.
                    Case 0 ' secant pile wall
                        D = MyW1(nLST).W * ConvLD
                        S = MyW1(nLST).S * ConvLD
                        Mod_Math.SecantCirclesProperties(D, S, eq_area, eq_area_X, eq_I_X)
                        MyW1(nLST).Diaphragm(0).A = Math.Round(eq_area, 1)
                        MyW1(nLST).Diaphragm(0).Ixx = Math.Round(eq_I_X, 1)
                        TXT_D.Text = Math.Round(D, 2)
                        TXT_Afix.Text = Math.Round(eq_area, 1)
                        TXT_Ixx.Text = Math.Round(eq_I_X, 1)
                        EnableRebars(False, False)

                    Case 2 ' tangent pile/contiguous pile wall
                        D = MyW1(nLST).W * ConvLD
                        S = MyW1(nLST).S * ConvLD
                        Mod_Math.SecantCirclesProperties(D, S, eq_area, eq_area_X, eq_I_X)
                        MyW1(nLST).Diaphragm(0).A = Math.Round(eq_area, 1)
                        MyW1(nLST).Diaphragm(0).Ixx = Math.Round(eq_I_X, 1)

                        TXT_D.Text = Math.Round(D, 2)
                        TXT_Afix.Text = Math.Round(eq_area, 1)
                        TXT_Ixx.Text = Math.Round(eq_I_X, 1)

                        EnableRebars(False, False)

                    Case 3 ' secant pile wall, single pile section
                        D = MyW1(nLST).W * ConvLD
                        S = MyW1(nLST).S * ConvLD
                        Mod_Math.SecantCirclesProperties(D, S, eq_area, eq_area_X, eq_I_X)
                        MyW1(nLST).Diaphragm(0).A = Math.Round(eq_area, 1)
                        MyW1(nLST).Diaphragm(0).Ixx = Math.Round(eq_I_X, 1)

                        TXT_D.Text = Math.Round(D, 2)
                        TXT_Afix.Text = Math.Round(eq_area, 1)
                        TXT_Ixx.Text = Math.Round(eq_I_X, 1)
                        EnableRebars(False, False)

                End Select

            Else
                ' reinforced concrete section
                If MyW1(nLST).WallType = 0 Or MyW1(nLST).WallType = 2 Or MyW1(nLST).WallType = 3 Then
                    D = MyW1(nLST).W * ConvLD
                    S = MyW1(nLST).S * ConvLD
                    eq_area = (PI * D ^ 2) / 4
                    eq_I_X = (PI * D ^ 4) / 64
                    MyW1(nLST).Diaphragm(0).A = Math.Round(eq_area, 1)
                    MyW1(nLST).Diaphragm(0).Ixx = Math.Round(eq_I_X, 1)
                    TXT_D.Text = Math.Round(D, 2)
                    TXT_Afix.Text = Math.Round(eq_area, 1)
                    TXT_Ixx.Text = Math.Round(eq_I_X, 1)
                End If
            End If

        End If


    End Sub

    ''' <summary>
    ''' Sets the user-beam grid headers for the current unit system and language, then refills the
    ''' rows from the wall's UserBeams.
    ''' </summary>
    Private Sub Create_TableCols(ByRef MyW As Wall)
        Dim idth As Integer
        idth = 45 ' width
        ' Columns 0 to 4 get a fixed width setting; resizing of later columns is not changed here.
        For J As Integer = 0 To 4
            DGR1.Columns.Item(J).Resizable = DataGridViewTriState.False
        Next J

        ' Unit system 1 uses feet and in4. System 2 and above use the project's UnitL and UnitI
        ' labels, and any other value keeps the existing header text.
        Select Case MOD_3D_Project.Project3D.GeneralInfo.UnitSystem
            Case 1
                If (LangNumber = 1) Then
                    USER_Ztop.HeaderText = "Quota sup. (ft)"
                Else
                    USER_Ztop.HeaderText = "Top (ft)"
                End If
                User_I.HeaderText = "Ixx (in4)"
            Case Is >= 2
                If (LangNumber = 1) Then
                    USER_Ztop.HeaderText = "Quota sup. (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                Else
                    USER_Ztop.HeaderText = "Top (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                End If
                User_I.HeaderText = "Ixx (" & MOD_3D_Project.Project3D.GeneralInfo.UnitI & " )"
        End Select
        If (LangNumber = 1) Then
            COL_TEQ.HeaderText = "Spessore (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & " )"
        Else
            COL_TEQ.HeaderText = "t (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & " )"
        End If

        Try
            ' Any error while filling the rows is swallowed, so the grid may be left partly
            ' filled.
            Update_UserBeamList(DGR1, MyW.UserBeams, MyW.S)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Update_UserBeamList(ByRef DT As DataGridView, ByRef SP() As UserBeam, ByRef Swall As Double)
        Dim I As Integer
        ' An empty array gives an upper bound of -1, so neither loop runs and the grid stays
        ' empty.
        Dim UB As Integer = SP.GetUpperBound(0)
        DT.Rows.Clear()
        Dim S As String, r As DataRow, tEq As Double
        Try
            ' RemoveAt throws when no row is left after Clear, and that exception is caught and
            ' ignored.
            DT.Rows.RemoveAt(0)
        Catch ex As Exception
            '
        End Try
        Try

            For I = 0 To UB
                DT.Rows.Add(r)
            Next I
            For I = 0 To UB
                DT.Item(0, I).Value = SP(I).Ztop
                DT.Item(2, I).Value = SP(I).I
                ' Codes 0 to 3 map to None, Shear, Moment and All. Any other code leaves S
                ' unchanged, so the cell repeats the text of the previous assignment.
                Select Case SP(I).ERC1
                    Case 0
                        S = "None"
                    Case 1
                        S = "Shear"
                    Case 2
                        S = "Moment"
                    Case 3
                        S = "All"
                End Select
                DT.Item(3, I).Value = S
                Select Case SP(I).ERC2
                    Case 0
                        S = "None"
                    Case 1
                        S = "Shear"
                    Case 2
                        S = "Moment"
                    Case 3
                        S = "All"
                End Select
                DT.Item(4, I).Value = S
                Try
                    If SP(I).t = 0 Then
                        ' A thickness is derived only when t is 0, and it is written back into SP
                        ' so later loads reuse it. It is the cube root of 12·I·ConvDX⁴/Swall. For
                        ' example, I=100, ConvDX=1 and Swall=1.2 give 12·100/1.2=1000, so t=10.
                        tEq = (SP(I).I * 12 * MOD_3D_Project.Project3D.GeneralInfo.ConvDX ^ 4 / Swall) ^ (1.0# / 3)
                        SP(I).t = Math.Round(tEq, 4)
                        DT.Item(5, I).Value = SP(I).t
                    Else
                        DT.Item(5, I).Value = SP(I).t
                    End If
                Catch ex As Exception
                    '
                End Try
                Try
                    ' The material cell reads "index: name". If the index is out of range, the
                    ' cell falls back to material 0.
                    DT.Item(1, I).Value = CStr(SP(I).UserMatIndex) & ": " &
                        MOD_3D_Project.Project3D.UserMat(SP(I).UserMatIndex).Name
                Catch ex As Exception
                    DT.Item(1, I).Value = "0: " & MOD_3D_Project.Project3D.UserMat(0).Name
                End Try
            Next I
        Catch ex As Exception
            '
        End Try
    End Sub

    ''' <summary>
    ''' Checks the current cell's stored Value: column 0 must convert to Double and column 2 must be
    ''' positive. Other columns are not checked.
    ''' </summary>
    Private Sub DGR_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGR1.CellValidating
        Dim mycol, myrow, NR As Integer
        Dim MyVal As Double, mystring As String
        Dim MyText As String

        mycol = DGR1.CurrentCell.ColumnIndex
        myrow = DGR1.CurrentCell.RowIndex
        NR = DGR1.Rows.Count - 1
        Try
            mystring = DGR1.Item(mycol, myrow).Value
            Select Case mycol
                Case 0
                    MyVal = CDbl(mystring)

                Case 1
                    MyText = mystring

                Case 2
                    MyVal = CDbl(mystring)
                    If MyVal <= 0 Then Throw New System.Exception("Value must be positive")

            End Select
            mystring = CStr(e.FormattedValue)

        Catch ex As Exception
            ' e.Cancel is not set, so after the message the cell is overwritten with 1 and the
            ' user can leave the cell.
            MsgBox("Values not allowed", MsgBoxStyle.OkOnly, MyProgName & ": Warning")
            DGR1.Item(mycol, myrow).Value = 1
        End Try
    End Sub

    ''' <summary>
    ''' Keeps Ixx and thickness consistent within a row and writes the ERC choices straight into the
    ''' selected wall's UserBeams.
    ''' </summary>
    Private Sub DGR_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGR1.CellValidated

        Dim mycol, myrow, NR, ERC As Integer
        Dim MyVal As Double, mystring As String
        Dim NewVal As Double
        Dim Swall As Double = TXT_Swall.Text
        mycol = DGR1.CurrentCell.ColumnIndex
        myrow = DGR1.CurrentCell.RowIndex
        NR = DGR1.Rows.Count - 1
        Try
            mystring = DGR1.Item(mycol, myrow).Value
            Select Case mycol
                Case 0
                    MyVal = CDbl(mystring)

                Case 1

                Case 2
                    MyVal = CDbl(mystring)
                    If MyVal <= 0 Then Throw New System.Exception("Value must be positive")
                    ' Equivalent thickness is the cube root of 12·I·ConvDX⁴/Swall. For example, I
                    ' 1000 with ConvDX 1 and Swall 1.5 gives 8000, so the thickness is 20.
                    NewVal = (12 * MyVal * MOD_3D_Project.Project3D.GeneralInfo.ConvDX ^ 4 / Swall) ^ (1.0# / 3)
                    NewVal = Math.Round(NewVal, 3)
                    DGR1.Item(5, myrow).Value = Math.Round(NewVal, 3)
                Case 3
                    ' Text is mapped back to the codes 0 to 3. Any other text leaves ERC at its
                    ' starting value of 0.
                    Select Case mystring
                        Case Is = "None"
                            ERC = 0
                        Case Is = "Shear"
                            ERC = 1
                        Case Is = "Moment"
                            ERC = 2
                        Case Is = "All"
                            ERC = 3
                    End Select
                    ' LST.SelectedIndex is used without clamping, so with no selection the index
                    ' is -1, the assignment throws and the warning is shown.
                    MyW1(LST.SelectedIndex).UserBeams(myrow).ERC1 = ERC
                Case 4
                    mystring = DGR1.Item(4, myrow).Value
                    Select Case mystring
                        Case Is = "None"
                            ERC = 0
                        Case Is = "Shear"
                            ERC = 1
                        Case Is = "Moment"
                            ERC = 2
                        Case Is = "All"
                            ERC = 3
                    End Select
                    MyW1(LST.SelectedIndex).UserBeams(myrow).ERC2 = ERC
                Case 5
                    MyVal = CDbl(mystring)
                    If MyVal <= 0 Then Throw New System.Exception("Value must be positive")
                    ' This is the inverse direction: Ixx = Swall·ConvLD·(t·ConvLD)³/12. For
                    ' example, Swall 1, ConvLD 12 and t 1 give 12·1728/12, which is 1728.
                    NewVal = Swall * MOD_3D_Project.Project3D.GeneralInfo.ConvLD * (MyVal * MOD_3D_Project.Project3D.GeneralInfo.ConvLD) ^ 3 / 12
                    DGR1.Item(2, myrow).Value = Math.Round(NewVal, 3)

            End Select

        Catch ex As Exception
            MsgBox("Values not allowed", MsgBoxStyle.OkOnly, MyProgName & ": Warning")
            ' Only an error in the Ixx column resets the cell to 1; other columns keep the
            ' rejected text.
            If mycol = 2 Then DGR1.Item(mycol, myrow).Value = 1
        End Try

    End Sub

    ''' <summary>
    ''' After the whole grid validates, GetWall is called with the selected wall, its index and the
    ''' project. Any error, including one from no selection, is swallowed.
    ''' </summary>
    Private Sub DGR_Validated(sender As Object, e As EventArgs) Handles DGR1.Validated
        Dim MyIdx As Integer
        Try
            MyIdx = LST.SelectedIndex
            GetWall(MyW1(MyIdx), MyIdx, MOD_3D_Project.Project3D)

        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
