' Moves strut data between the MyST1 array and the form's text boxes, radio buttons and combo
' boxes, and keeps the section-type controls consistent with each other. Picking an entry in
' LST_Struts loads MyST1 at the same index through UpdateStrutForm, and GetStrutFromForm writes
' the controls back at a given index, so list positions and array positions are assumed to match.
' The section-type radio buttons show or hide input fields through EnableBeam. When IsCalculated
' is set, they also ask through MSG_ResetCalculation before changing a strut's type, and restore
' the previous radio button if the user declines. The name handlers keep entries in LST_Struts
' unique, ignoring case, and copy an accepted name into both the list and MyST1.
Imports System.ComponentModel
Imports OpenTK

Namespace DEEPEX2014
Partial Public Class FRM_Struts
    Inherits Form

    ''' <summary>
    ''' Copies the unit strings of the project information into the unit labels beside each input;
    ''' LAB_E is assigned twice from UnitE, so its final text is the same either way.
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal MyI As MODprojectInfo.ProjectInformation)

        Dim MyUnit_D, MyUnit_L, MyUnit_I, MyUnit_Sxx As String
        MyUnit_D = MyI.UnitD
        MyUnit_I = MyI.UnitI
        MyUnit_Sxx = MyI.UnitSxx
        Dim MyUnit_A As String = MyI.UnitA
        Dim MyUnit_Fy As String = MyI.UnitFy
        Dim MyUnit_E As String = MyI.UnitE
        Dim MyUnit_WDL As String = MyI.UnitWDL

        ' The length unit gets "6" appended, so a length unit of "mm" is shown as "mm6".
        LAB_Cw.Text = MyI.UnitD & "6"
        LAB_E.Text = MyI.UnitE
        LAB_A1.Text = MyUnit_A
        LAB_L1.Text = MyI.UnitD
        LAB_L2.Text = MyI.UnitD
        LAB_L3.Text = MyI.UnitD
        LAB_L4.Text = MyI.UnitD
        LAB_L5.Text = MyI.UnitD
        LAB_L6.Text = MyI.UnitD
        LAB_L7.Text = MyI.UnitD
        LAB_L8.Text = MyI.UnitD

        ' These two labels use UnitL, while the other L labels above use UnitD.
        LAB_L10.Text = MyI.UnitL
        LAB_L11.Text = MyI.UnitL

        LAB_F1.Text = MyI.UnitF
        LAB_F2.Text = MyI.UnitF

        LAB_I1.Text = MyUnit_I
        LAB_I2.Text = MyUnit_I
        LAB_I3.Text = MyUnit_I

        LAB_Sx1.Text = MyUnit_Sxx
        LAB_Sx2.Text = MyUnit_Sxx
        LAB_Sx3.Text = MyUnit_Sxx
        LAB_Sx4.Text = MyUnit_Sxx

        LAB_W.Text = MyUnit_WDL

        LAB_Fy.Text = MyUnit_Fy
        LAB_E.Text = MyUnit_E

        ' The concrete labels reuse the yield-stress and modulus units.
        LAB_Fc1.Text = MyUnit_Fy
        LAB_Fc2.Text = MyUnit_E

    End Sub

    ''' <summary>
    ''' Writes every control on the form back into MyST1(MyN); text box strings are assigned
    ''' straight to the BM fields, so any conversion follows those fields' declared types.
    ''' </summary>
    Private Sub GetStrutFromForm(ByVal MyN As Integer)

        MyST1(MyN).Name = TXT_Name.Text

        MyST1(MyN).BM.A = TXT_Afix.Text
        MyST1(MyN).BM.bf = TXT_Bf.Text
        MyST1(MyN).BM.D = TXT_D.Text
        MyST1(MyN).BM.E = TXT_E.Text
        MyST1(MyN).BM.Fall = TXT_Fall.Text
        MyST1(MyN).BM.Fmax = TXT_Fmax.Text
        MyST1(MyN).BM.Fy = TXT_Fy.Text
        MyST1(MyN).BM.Ixx = TXT_Ixx.Text
        MyST1(MyN).BM.Iyy = TXT_Iyy.Text
        MyST1(MyN).BM.k = TXT_k.Text
        MyST1(MyN).BM.Sxx = TXT_Sxx.Text
        MyST1(MyN).BM.Syy = TXT_Syy.Text
        ' Both tw and tP first take the shared thickness box; the type checks below assign it
        ' again to the field that matches the chosen section type.
        MyST1(MyN).BM.tw = TXT_Tw.Text
        MyST1(MyN).BM.tP = TXT_Tw.Text
        MyST1(MyN).BM.tf = TXT_tf.Text
        MyST1(MyN).BM.rX = TXT_rX.Text
        MyST1(MyN).BM.rY = TXT_rY.Text
        MyST1(MyN).BM.J = TXT_J.Text
        MyST1(MyN).BM.W = TXT_W.Text
        MyST1(MyN).BM.Cw = TXT_Cw.Text
        MyST1(MyN).BM.Zxx = TXT_Zxx.Text
        MyST1(MyN).BM.Zyy = TXT_Zyy.Text
        MyST1(MyN).BM.rT = TXT_rT.Text

        ' The rotation read here is kept only for a custom angle; the flat and vertical cases
        ' below overwrite it.
        MyST1(MyN).BM.Rotation = TXT_AngleB.Text
        If RB_IsFlat.Checked Then
            MyST1(MyN).BM.IsFlat = True
        Else
            MyST1(MyN).BM.IsFlat = False
        End If

        ' Type codes are 0 for a beam, 1 for a pipe and 2 for a hollow section; if none of the
        ' three buttons is checked, Type keeps its earlier value.
        If RB_IsBeam.Checked Then
            MyST1(MyN).BM.Type = 0
            MyST1(MyN).BM.tw = TXT_Tw.Text
        End If

        If RB_IsPipe.Checked Then
            MyST1(MyN).BM.Type = 1
            MyST1(MyN).BM.tP = TXT_Tw.Text
        End If
        If RB_HollowSection.Checked Then
            MyST1(MyN).BM.Type = 2
        End If


        ' IsCustom is only ever set to True here; the beam and pipe click handlers are the ones
        ' that set it back to False.
        If RB_IsCustom.Checked Then
            MyST1(MyN).BM.IsCustom = True
        End If

        If RB_IsFlat.Checked Then
            MyST1(MyN).BM.IsFlat = True
        Else
            MyST1(MyN).BM.IsFlat = False
        End If

        ' The stored rotation follows the orientation option: 90 when flat, 0 when vertical,
        ' and the angle read from TXT_AngleB above for a custom rotation.
        If MyST1(MyN).BM.IsFlat Then
            MyST1(MyN).BM.Rotation = 90
        ElseIf RB_IsVertical.Checked Then
            MyST1(MyN).BM.Rotation = 0
        End If

        ' The colour is read from the button's BackColor, which acts as the colour swatch.
        MyST1(MyN).MyColor = BTN_FreeColor.BackColor

        MyST1(MyN).FillWithConcrete = CHK_FillWithConcrete.Checked
        MyST1(MyN).FcConc = CBX_Fc.Text
        MyST1(MyN).Econc = TXT_Econc.Text

        ' Materials are stored as combo indices, so no selection is stored as -1.
        MyST1(MyN).SteelMatIndex = CBX_SteelMat.SelectedIndex
        MyST1(MyN).ConcMatIndex = CBX_ConcMat.SelectedIndex
        MyST1(MyN).ModelAsElastic = CHK_ModelAsElastic.Checked
        MyST1(MyN).IsDoubleMember = RB_MemberDouble.Checked
        MyST1(MyN).FlangeIsBraced = CHK_BraceFlange.Checked
        MyST1(MyN).Lb = TXT_Lb.Text
        MyST1(MyN).Hspace = TXT_Hspace.Text

    End Sub

    ''' <summary>
    ''' Does the reverse of GetStrutFromForm and also selects the radio buttons that match the
    ''' strut. Setting those buttons raises their CheckedChanged handlers, so loading a custom strut
    ''' can bring up the reset prompt when results exist.
    ''' </summary>
    Private Sub UpdateStrutForm(MyST As MOD_Struts.Strut)
        TXT_Name.Text = MyST.Name

        TXT_Afix.Text = MyST.BM.A
        TXT_Bf.Text = MyST.BM.bf
        TXT_D.Text = MyST.BM.D
        TXT_E.Text = MyST.BM.E
        TXT_Fall.Text = MyST.BM.Fall
        TXT_Fmax.Text = MyST.BM.Fmax
        TXT_Fy.Text = MyST.BM.Fy
        TXT_Ixx.Text = MyST.BM.Ixx
        TXT_Iyy.Text = MyST.BM.Iyy
        TXT_k.Text = MyST.BM.k
        TXT_Sxx.Text = MyST.BM.Sxx
        TXT_Syy.Text = MyST.BM.Syy

        ' TXT_Tw shows tw at first; the pipe and hollow branches below replace it with tP.
        TXT_Tw.Text = MyST.BM.tw
        TXT_tf.Text = MyST.BM.tf

        TXT_rX.Text = MyST.BM.rX
        TXT_rY.Text = MyST.BM.rY
        TXT_J.Text = MyST.BM.J
        TXT_W.Text = MyST.BM.W
        TXT_Cw.Text = MyST.BM.Cw
        TXT_Zxx.Text = MyST.BM.Zxx
        TXT_Zyy.Text = MyST.BM.Zyy
        TXT_rT.Text = MyST.BM.rT

        CHK_ModelAsElastic.Checked = MyST.ModelAsElastic

        If MyST.BM.Type = 0 Then
            ' A section name the combo cannot take is reported in a message box with the full
            ' exception text, and loading continues.
            Try
                CBX_SteelSection.Text = MyST.BM.Section

            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
            RB_IsBeam.Checked = True
            EnableBeam(True, False, False)

            TXT_Tw.Text = MyST.BM.tw
            LabelTw.Text = "tW"
        End If
        ' Pipes and hollow sections both keep their section name in CBX_Pipe.
        If MyST.BM.Type = 1 Then
            CBX_Pipe.Text = MyST.BM.Section
            RB_IsPipe.Checked = True
            EnableBeam(False, True, False)
            LabelTw.Text = "tP"
            TXT_Tw.Text = MyST.BM.tP
        End If
        If MyST.BM.Type = 2 Then
            CBX_Pipe.Text = MyST.BM.Section
            RB_HollowSection.Checked = True
            EnableBeam(False, False, True)
            LabelTw.Text = "tW"
            TXT_Tw.Text = MyST.BM.tP
        End If
        ' The custom case runs after the type case, so it overrides the type's settings: both
        ' field groups are enabled and both section combos are disabled for hand entry.
        If MyST.BM.IsCustom Then
            EnableBeam(True, True, False)
            RB_IsCustom.Checked = True
            CBX_SteelSection.Enabled = False
            CBX_Pipe.Enabled = False
            LabelTw.Text = "tW"
        End If

        ' A flat strut forces the box to 90 and locks it, a rotation of 0 selects vertical and
        ' locks it, and any other angle selects custom rotation and leaves the box editable.
        TXT_AngleB.Text = MyST.BM.Rotation
        If MyST.BM.IsFlat Then
            RB_IsFlat.Checked = True
            TXT_AngleB.Enabled = False
            TXT_AngleB.Text = 90
        Else
            If MyST.BM.Rotation = 0 Then
                RB_IsVertical.Checked = True
                TXT_AngleB.Enabled = False
            Else
                RB_RotateCustom.Checked = True
                TXT_AngleB.Enabled = True
            End If
        End If

        BTN_FreeColor.BackColor = MyST.MyColor

        CHK_FillWithConcrete.Checked = MyST.FillWithConcrete

        TXT_Econc.Text = MyST.Econc
        CBX_Fc.Text = MyST.FcConc

        ' Setting SelectedIndex to -1 clears the selection; an index past the end of the items
        ' raises an exception.
        CBX_ConcMat.SelectedIndex = MyST.ConcMatIndex
        CBX_SteelMat.SelectedIndex = MyST.SteelMatIndex
        CHK_BraceFlange.Checked = MyST.FlangeIsBraced
        If MyST.IsDoubleMember Then RB_MemberDouble.Checked = True Else RB_MemberSingle.Checked = True


        TXT_Hspace.Text = MyST.Hspace
        TXT_Lb.Text = MyST.Lb

    End Sub

    ''' <summary>
    ''' Loads the strut at the selected index; any exception, including the one from index -1 when
    ''' the selection is cleared, is swallowed.
    ''' </summary>
    Private Sub LST_Struts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_Struts.SelectedIndexChanged
        Try
            Dim nn As Integer = LST_Struts.SelectedIndex
            UpdateStrutForm(MyST1(nn))

            If IsCalculated Then

                Try
                Catch ex As Exception

                End Try
            Else

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Forcing Checked to True makes the test below always pass on a click. The prompt is shown
    ''' only when results exist and the calculated strut in Project3D is not already a beam.
    ''' </summary>
    Private Sub RB_IsBeam_Clicked(sender As Object, e As EventArgs) Handles RB_IsBeam.Click

        RB_IsBeam.Checked = True

        If RB_IsBeam.Checked Then
            EnableBeam(True, False, False)
            LabelTw.Text = "tw"
            Try
                Dim nn As Integer = LST_Struts.SelectedIndex
                If IsCalculated Then
                    Dim NS As Integer = LST_Struts.SelectedIndex
                    ' The type check reads Project3D.Struts, the calculated model, and not MyST1.
                    If Project3D.Struts(NS).BM.Type <> 0 Then
                        Dim MyRisposta As Boolean = MSG_ResetCalculation(IsCalculated)

                        ' If the user declines, the radio button of the stored type is selected
                        ' again and the method exits before MyST1 is changed.
                        If MyRisposta = False Then

                            If Project3D.Struts(NS).BM.Type = 1 Then
                                RB_IsPipe.Checked = True
                            End If

                            If Project3D.Struts(NS).BM.IsCustom Then RB_IsCustom.Checked = True
                            Exit Sub
                        Else
                            IsCalculated = False
                            For NST As Integer = 0 To LST_Struts.Items.Count - 1
                            Next
                            MyST1(nn).BM.Type = 0
                            MyST1(nn).BM.IsCustom = False
                            ' The list entry takes the text of the steel-section combo as its
                            ' display name.
                            Dim NewSection = CBX_SteelSection.Text
                            LST_Struts.Items(nn) = NewSection

                            BeamSectionEnterNew(NewSection)
                        End If
                    End If
                Else
                    ' Without results no prompt is needed; the name and list entry follow the new
                    ' steel section when the strut was a beam, a pipe, a hollow section or a custom one.
                    If MyST1(nn).BM.Type = 0 Or MyST1(nn).BM.Type = 1 Or MyST1(nn).BM.Type = 2 Or MyST1(nn).BM.IsCustom Then
                        MyST1(nn).BM.Type = 0
                        MyST1(nn).BM.IsCustom = False
                        Dim newName = CBX_SteelSection.Text
                        TXT_Name.Text = newName

                        BeamSectionEnterNew(newName)
                        LST_Struts.Items(nn) = newName
                    End If

                End If

                ' Every path that gets this far ends with the strut marked as a plain beam,
                ' including a strut that was already a beam in the calculated model and so got no
                ' prompt.
                MyST1(nn).BM.Type = 0
                MyST1(nn).BM.IsCustom = False
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Follows the same flow as the beam click, but for Type 1: ask when results exist, restore on
    ''' decline, otherwise reload pipe properties.
    ''' </summary>
    Private Sub RB_IsPipe_Clicked(sender As Object, e As EventArgs) Handles RB_IsPipe.Click
        RB_IsPipe.Checked = True

        If RB_IsPipe.Checked Then
            EnableBeam(False, True, False)
            LabelTw.Text = "tP"
            Try
                Dim nn As Integer = LST_Struts.SelectedIndex
                If IsCalculated Then
                    Dim NS As Integer = LST_Struts.SelectedIndex
                    If Project3D.Struts(NS).BM.Type <> 1 Then
                        Dim MyRisposta As Boolean = MSG_ResetCalculation(IsCalculated)

                        If MyRisposta = False Then

                            If Project3D.Struts(NS).BM.Type = 0 Then
                                RB_IsBeam.Checked = True
                            End If

                            If Project3D.Struts(NS).BM.IsCustom Then RB_IsCustom.Checked = True
                            Exit Sub
                        Else
                            IsCalculated = False
                            For NST As Integer = 0 To LST_Struts.Items.Count - 1
                            Next

                            ' The outer test has already ruled out Type 1, so here only a stored
                            ' beam leads to a reload of the pipe section.
                            If Project3D.Struts(NS).BM.Type = 0 Or Project3D.Struts(NS).BM.Type = 1 Then
                                ' Loads the section chosen in CBX_Pipe, then works out the pipe
                                ' properties from the diameter and thickness boxes, and relists
                                ' the strut under its current name in MyST1.
                                PipeSectionEnter(CBX_Pipe.Text, True)
                                UpdateMyPipeProp(TXT_D.Text, TXT_Tw.Text)
                                LST_Struts.Items(nn) = MyST1(nn).Name
                            End If
                        End If
                    End If
                Else
                    ' Without results, only a beam or a custom strut is reloaded; a hollow section
                    ' or an existing pipe keeps its properties but is still marked as Type 1
                    ' below.
                    If MyST1(nn).BM.Type = 0 Or MyST1(nn).BM.IsCustom Then
                        PipeSectionEnter(CBX_Pipe.Text, True)
                        UpdateMyPipeProp(TXT_D.Text, TXT_Tw.Text)
                        LST_Struts.Items(nn) = MyST1(nn).Name

                    End If

                End If

                MyST1(nn).BM.Type = 1
                MyST1(nn).BM.IsCustom = False
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck; the combo's visibility follows every change,
    ''' while the group box and the picture are only shown when the button becomes checked.
    ''' </summary>
    Private Sub RB_IsBeam_CheckedChanged(sender As Object, e As EventArgs) Handles RB_IsBeam.CheckedChanged
        If RB_IsBeam.Checked Then
            EnableBeam(True, False, False)
            LabelTw.Text = "tw"
            GroupBox3.Visible = True
            GroupBox3.Enabled = True
            PictureBox1.Visible = True

        End If
        CBX_SteelSection.Visible = RB_IsBeam.Checked
    End Sub

    ''' <summary>
    ''' Pipes hide GroupBox3 and the picture, and Label23 is shown or hidden together with the pipe
    ''' combo.
    ''' </summary>
    Private Sub RB_IsPipe_CheckedChanged(sender As Object, e As EventArgs) Handles RB_IsPipe.CheckedChanged
        If RB_IsPipe.Checked Then
            EnableBeam(False, True, False)
            LabelTw.Text = "tP"
            GroupBox3.Visible = False
            GroupBox3.Enabled = False
            PictureBox1.Visible = False

        End If
        CBX_Pipe.Visible = RB_IsPipe.Checked
        Label23.Visible = RB_IsPipe.Checked
    End Sub

    ''' <summary>
    ''' Hollow sections also hide GroupBox3 and the picture; the hollow-section combo's visibility
    ''' follows the checked state.
    ''' </summary>
    Private Sub RB_HollowSection_CheckedChanged(sender As Object, e As EventArgs) Handles RB_HollowSection.CheckedChanged
        If RB_HollowSection.Checked Then
            EnableBeam(False, False, True)
            LabelTw.Text = "tw"
            GroupBox3.Visible = False
            GroupBox3.Enabled = False
            PictureBox1.Visible = False

        End If

        CBX_SectionsHSS.Visible = RB_HollowSection.Checked
    End Sub

    ''' <summary>
    ''' A hollow-section click only sets Type to 2; there is no reset prompt and no section reload.
    ''' </summary>
    Private Sub RB_HollowSection_Click(sender As Object, e As EventArgs) Handles RB_HollowSection.Click
        If RB_HollowSection.Checked Then
            Dim nn As Integer = LST_Struts.SelectedIndex
            MyST1(nn).BM.Type = 2
        End If


    End Sub

    ''' <summary>
    ''' BoolBeam controls the flange width, k, rT, tf and Cw inputs; BoolPipe only enables the pipe
    ''' combo; BoolHSS shows the hollow-section combo.
    ''' </summary>
    Private Sub EnableBeam(ByVal BoolBeam As Boolean, ByVal BoolPipe As Boolean, ByRef BoolHSS As Boolean)
        CBX_SteelSection.Enabled = BoolBeam
        CBX_Pipe.Enabled = BoolPipe
        CBX_SectionsHSS.Visible = BoolHSS

        TXT_Bf.Enabled = BoolBeam
        TXT_Bf.Visible = BoolBeam

        D_bf.Visible = BoolBeam
        LAB_L2.Visible = BoolBeam

        ' Hollow sections need a flange width even though the beam flag is off. For example,
        ' EnableBeam(False, False, True) shows bf again while k, rT, tf and Cw stay hidden.
        If BoolHSS Then
            TXT_Bf.Enabled = BoolHSS
            TXT_Bf.Visible = BoolHSS
            D_bf.Visible = BoolHSS
            LAB_L2.Visible = BoolHSS
        End If

        TXT_k.Enabled = BoolBeam
        TXT_k.Visible = BoolBeam
        Label30.Visible = BoolBeam
        LAB_L5.Visible = BoolBeam

        TXT_rT.Enabled = BoolBeam
        TXT_rT.Visible = BoolBeam
        D_rT.Visible = BoolBeam
        LAB_L8.Visible = BoolBeam

        TXT_tf.Enabled = BoolBeam
        TXT_tf.Visible = BoolBeam
        TXT_tfLab.Visible = BoolBeam
        LAB_L3.Visible = BoolBeam

        TXT_Cw.Enabled = BoolBeam
        TXT_Cw.Visible = BoolBeam
        D_Cw.Visible = BoolBeam
        LAB_Cw.Visible = BoolBeam


    End Sub

    ''' <summary>
    ''' Showing every field and then disabling both section combos lets all properties be typed by
    ''' hand. The prompt appears only when the calculated strut is not already custom, and declining
    ''' selects the beam or pipe button again.
    ''' </summary>
    Private Sub RB_IsCustom_CheckedChanged(sender As Object, e As EventArgs) Handles RB_IsCustom.CheckedChanged
        If RB_IsCustom.Checked Then
            EnableBeam(True, True, True)
            CBX_SteelSection.Enabled = False
            CBX_Pipe.Enabled = False
            LabelTw.Text = "tW"
            Try
                Dim nn As Integer = LST_Struts.SelectedIndex
                If IsCalculated Then
                    Dim NS As Integer = LST_Struts.SelectedIndex
                    If Project3D.Struts(NS).BM.IsCustom <> True Then
                        Dim MyRisposta As Boolean = MSG_ResetCalculation(IsCalculated)

                        If MyRisposta = False Then

                            If Project3D.Struts(NS).BM.Type = 0 Then
                                RB_IsBeam.Checked = True
                            End If
                            If Project3D.Struts(NS).BM.Type = 1 Then
                                RB_IsPipe.Checked = True
                            End If


                            Exit Sub
                        Else
                            IsCalculated = False
                            Dim NST As Integer = LST_Struts.Items.Count - 1
                        End If
                    End If
                End If

                ' Only the custom flag is set here; Type keeps its earlier code, so the custom
                ' flag sits alongside the previous section type.
                MyST1(nn).BM.IsCustom = True
            Catch ex As Exception

            End Try
        End If

    End Sub


    ''' <summary>
    ''' Returns True only when results exist and the user presses OK. In that case it clears
    ''' IsCalculated and the calculated flag of each stage in the current design section's first
    ''' staging.
    ''' </summary>
    Private Function MSG_ResetCalculation(ByRef IsCalced As Boolean) As Boolean

        Dim MyRisp As String
        Dim retMsg As Integer
        Dim ChangeNodePos As Boolean = False
        MSG_ResetCalculation = False
        If IsCalculated Then
            ' A LangNumber of 1 selects the Italian text; any other value shows the English one.
            If LangNumber = 1 Then
                MyRisp = "Questa azione cancellerà i risultati dell' analisi precedente." & vbCrLf
                MyRisp = MyRisp & "Si desidera procedere?"
                Beep()
                retMsg = MsgBox(MyRisp, vbOKCancel, MyProgName & ":  Avviso")
            Else
                MyRisp = "This action will reset project results." & vbCrLf
                MyRisp = MyRisp & "Do you want to proceed?"
                Beep()
                retMsg = MsgBox(MyRisp, vbOKCancel, MyProgName & ": WARNING")
            End If

            If retMsg = vbOK Then
                MSG_ResetCalculation = True
                IsCalculated = False

                ' The upper bound is inclusive, so a GetNumberOfStages of 3 clears S(0) through
                ' S(3).
                For NSTG As Integer = 0 To Project3D.DesignSections(nDesignSection).GetNumberOfStages

                    Project3D.DesignSections(nDesignSection).Staging(0).S(NSTG).IsCalculated = False
                Next
            Else
            End If

        Else
            MSG_ResetCalculation = False
        End If

    End Function
    ''' <summary>
    ''' Throws an exception whose message the caller can show. Empty text is reported as required,
    ''' non-numeric text is rejected, and negative values are rejected; zero is accepted. Text is
    ''' read late-bound from sender.
    ''' </summary>
    Private Sub ValidatePositiveNumber(sender As Object)


        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If

        Dim MyValueString As String = sender.Text
        Dim MyIsNumber As Boolean = IsNumeric(MyValueString)
        If Not MyIsNumber Then
            Throw New Exception("Enter a numeric value")
        End If

        If MyIsNumber Then
            Dim MyValue As Double
            ' The string is converted to Double by implicit conversion, after the IsNumeric check.
            MyValue = sender.Text
            If MyValue < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Empty text is replaced by "0", so a blank box counts as zero; negative numbers pass, and
    ''' non-numeric text throws.
    ''' </summary>
    Private Sub ValidateNumber(sender As Object)

        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim MyValueString As String = sender.Text
            Dim MyIsNumber As Boolean = IsNumeric(MyValueString)
            If Not MyIsNumber Then
                Throw New Exception("Enter a numeric value")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs after Validating has accepted the name. It checks again for a duplicate, ignoring case
    ''' and the selected row, then stores the name in the list entry and in MyST1. A duplicate is
    ''' shown through ErrorProvider1 instead.
    ''' </summary>
    Private Sub TXT_name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")

        Dim nnode As Integer

        Dim MyV As String = sender.text

        nnode = LST_Struts.SelectedIndex

        Try
            For N = 0 To LST_Struts.Items.Count - 1

                If N <> nnode AndAlso StrComp(MyV, LST_Struts.Items(N).ToString, CompareMethod.Text) = 0 Then
                    Throw New Exception("This section name already exists. Enter another name.")
                Else

                End If
            Next

            LST_Struts.Items(nnode) = MyV
            ' Selecting the same index again keeps the edited row selected after its item is
            ' replaced.
            LST_Struts.SelectedIndex = nnode
            TXT_Name.Text = MyV

            MyST1(nnode).Name = MyV

        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Setting e.Cancel on a duplicate keeps the focus in TXT_Name; no error is cleared here, since
    ''' the Validated handler does that.
    ''' </summary>
    Private Sub TXT_name_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Name.Validating
        Dim N1 As Integer = LST_Struts.Items.Count
        Dim N3 As Integer
        Dim nnode As Integer = LST_Struts.SelectedIndex
        Try
            Dim MyName As String = sender.Text


            Dim ChSec As String
            For i = 1 To N1
                ' The loop runs from 1 to the count, so i - 1 walks the zero-based items; each
                ' item is read as a string.
                ChSec = LST_Struts.Items(i - 1)

                If StrComp(MyName.ToUpper, ChSec.ToUpper, CompareMethod.Text) = 0 And nnode <> i - 1 Then
                    Throw New Exception("Section name must be unique.")
                End If

            Next

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

End Class
End Namespace
