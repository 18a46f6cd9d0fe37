' Validates, applies and saves the inputs of a pile-support dialog. Each numeric text box has a
' Validating handler that checks and converts its text, cancels the focus change and shows the
' message through ErrorProvider1 on failure, and a Validated partner that clears that message.
' Checkbox, combo and menu handlers enable, show or fill related controls. BTNOk_Click squares the
' non-helical lengths with the last entry of MySPTemp.Li and asks for confirmation when results
' exist before setting GetValues. GetSupport copies the controls into a Helical_Pile, using the
' TXT_ or NH_ controls depending on which section-type combo selects the pile kind.
Imports System.Math
Namespace DEEPEX2014
Partial Public Class FRM_HelicalPileSupport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears whatever message the matching Validating check left on the sender.
    ''' </summary>
    Private Sub TXT_Prestress_Validated(sender As Object, e As System.EventArgs)
        ErrorProvider1.SetError(sender, "")
    End Sub

#Region "Validating callbacks"

    ''' <summary>
    ''' Converting the text to Double throws on text that is not a number, so that failure and any
    ''' exception from ValidateNumber both end in the Catch.
    ''' </summary>
    Private Sub TXT_Prestress_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Try
            ValidateNumber(sender)
            Dim tmp As Double = sender.Text
        Catch ex As Exception
            ' Cancelling keeps focus in the box and stops the Validated event from firing, so the
            ' message stays visible until the text passes.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Pr1_Validated(sender As Object, e As System.EventArgs) Handles TXT_Pr1.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_Pr1_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr1.Validating
        Try
            ValidatePositiveNumber(sender)
            ' The Integer conversion rounds the entry and writing it back normalises the box to a
            ' whole stage number, e.g. "3.6" becomes "4".
            Dim tmp As Integer = sender.Text
            sender.Text = tmp
            Dim MyMax As String
            ' The upper limit is read from the end-stage box, so the start stage can never pass
            ' the end stage; non-numeric text in TXT_Pr2 makes this conversion throw and rejects
            ' TXT_Pr1 as well.
            Dim MyMaxVal As Integer = TXT_Pr2.Text
            ' The first stage may go up to the smaller of the end stage and the stage count. With
            ' Pr2 = 5 and 8 stages, the limit is 5.
            MyMaxVal = Math.Min(MyMaxVal, Project3D.DesignSections(nSectionCur).Nstages)
            Dim MyMin As Integer = 0
            ' Both bounds are inclusive, so stage 0 and the limit itself are accepted.
            If tmp < MyMin Or tmp > MyMaxVal Then
                MyMax = "Enter a stage between " & MyMin & " and " & MyMaxVal
                Throw New Exception(MyMax)
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Pr2_Validated(sender As Object, e As System.EventArgs) Handles TXT_Pr2.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_Pr2_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr2.Validating
        Try
            ValidatePositiveNumber(sender)
            ' Same rounding and write-back as the start-stage box.
            Dim tmp As Integer = sender.Text
            sender.Text = tmp
            Dim MyMax As String
            ' Valid range runs from the start stage up to the section's stage count; with TXT_Pr1
            ' = 2 and Nstages = 6, entries 2 to 6 pass and 7 gives "Enter a stage between 2 and
            ' 6".
            Dim MyMaxVal As Integer = Project3D.DesignSections(nSectionCur).Nstages
            Dim MyMinVal As Integer = TXT_Pr1.Text
            ' Keeps the lower bound at 0 or more even if TXT_Pr1 holds a negative number.
            MyMinVal = Math.Max(0, MyMinVal)

            If tmp < MyMinVal Or tmp > MyMaxVal Then
                MyMax = "Enter a stage between " & MyMinVal & " and " & MyMaxVal
                Throw New Exception(MyMax)
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_LuH_Validated(sender As Object, e As System.EventArgs) Handles TXT_LuH.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Only a positive numeric check; no upper limit is placed on the length.
    ''' </summary>
    Private Sub TXT_LuH_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_LuH.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim tmp As Double = sender.Text

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_LuV_Validated(sender As Object, e As System.EventArgs) Handles TXT_LuV.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_LuV_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_LuV.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim tmp As Double = sender.Text

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Angle_Validated(sender As Object, e As System.EventArgs) Handles TXT_Angle.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' A value outside 0 to 180 degrees inclusive is a hard error, reported both in a message box
    ''' and beside the box; inside that range some angles need confirmation.
    ''' </summary>
    Private Sub TXT_Angle_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Angle.Validating
        Dim MyMinVal As Double = 0
        Dim MyMaxVal As Double = 180.0
        Dim Mymessage As String
        Dim vals As Double
        Try
            ValidateNumber(sender)
            vals = sender.Text
            If vals < MyMinVal Or vals > MyMaxVal Then
                Mymessage = "NOTE: Angle has to be between " & MyMinVal & " deg " & MyMaxVal & " deg"
                MsgBox(Mymessage, , MyProgName & ": INVALID ANGLE")
                Throw New Exception(Mymessage)
            End If
            ' The bounds are strict, so 80 and 100 pass without a prompt while 90 asks; MsgBox
            ' returns 1 for OK, so choosing Cancel or closing the box rejects the value.
            If vals < 100.0 And vals > 80.0 Then
                Mymessage = "NOTE: Support is nearly vertical!" & vbCrLf
                Mymessage = Mymessage & "Do you want to keep this value?"
                Dim MySelect As Integer
                MySelect = MsgBox(Mymessage, MsgBoxStyle.OkCancel, MyProgName & ": NEAR VERTICAL ANGLE")
                If MySelect <> 1 Then Throw New Exception("NEAR VERTICAL ANGLE")
            End If
            If vals < -100.0 And vals > -80.0 Then
                Mymessage = "NOTE: Support is nearly vertical!" & vbCrLf
                Mymessage = Mymessage & "Do you want to keep this value?"
                Dim MySelect As Integer
                MySelect = MsgBox(Mymessage, MsgBoxStyle.OkCancel, MyProgName & ": NEAR VERTICAL ANGLE")
                If MySelect <> 1 Then Throw New Exception("NEAR VERTICAL ANGLE")
            End If
            If vals < 280.0 And vals > 260.0 Then
                Mymessage = "NOTE: Support is nearly vertical!" & vbCrLf
                Mymessage = Mymessage & "Do you want to keep this value?"
                Dim MySelect As Integer
                MySelect = MsgBox(Mymessage, MsgBoxStyle.OkCancel, MyProgName & ": NEAR VERTICAL ANGLE")
                If MySelect <> 1 Then Throw New Exception("NEAR VERTICAL ANGLE")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Rfix_Validated(sender As Object, e As System.EventArgs)
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Negative entries are rejected; values above 100 or below 25 are accepted but the user is
    ''' offered the nearer limit instead. Both checks test the value read before any replacement, so
    ''' only one prompt can appear: 150 offers 100, 10 offers 25, and answering No keeps the entry
    ''' as typed.
    ''' </summary>
    Private Sub TXT_Rfix_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Dim Mymessage As String
        Dim vals As Double
        Dim valTypical As Double = 25.0
        Dim MyMinVal As Double = 0
        Dim MyMaxVal As Double = 100.0
        Dim MySelect As Integer
        Try
            ValidateNumber(sender)
            vals = sender.Text
            If vals < MyMinVal Then
                Mymessage = "Note: effective percent of fixed length must be >" & MyMinVal & " % of Lfix"
                MsgBox(Mymessage, , "Warning: Invalid Value")
                Throw New Exception(Mymessage)
            End If
            If vals > MyMaxVal Then
                Mymessage = "Typical effectiveness values between " & valTypical & "% and " & MyMaxVal & vbCrLf
                Mymessage = Mymessage & "Would you like to use " & MyMaxVal & "%?"
                MySelect = MsgBox(Mymessage, MsgBoxStyle.YesNo, "Note: Possible unreasonable values")
                ' 6 is the value MsgBox returns for Yes.
                If MySelect = 6 Then sender.text = MyMaxVal
            End If
            If vals < valTypical Then
                Mymessage = "Typical effectiveness values between " & valTypical & "% and " & MyMaxVal & vbCrLf
                Mymessage = Mymessage & "Would you like to use " & valTypical & "%?"
                MySelect = MsgBox(Mymessage, MsgBoxStyle.YesNo, "Note: Possible unreasonable values")
                If MySelect = 6 Then sender.text = valTypical
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_wL_e_Validated(sender As Object, e As System.EventArgs)
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_wL_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Try
            ValidateNumber(sender)
            Dim tmp As Double = sender.Text

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_thermal_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Try
            ValidateNumber(sender)
            Dim tmp As Double = sender.Text

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_Dgrout_Validated(sender As Object, e As System.EventArgs) Handles TXT_Dgrout.Validated
        ' Raises the grout diameter to at least the Dp of the anchor chosen in CBX_Index, e.g. Dp
        ' 0.3 and entry 0.2 give 0.3; larger entries are kept.
        Dim MyPileDiam As Double = Project3D.HelicalAnchors(CBX_Index.SelectedIndex).Dp
        Dim MyValue As Double = TXT_Dgrout.Text
        MyPileDiam = Math.Max(MyPileDiam, MyValue)
        TXT_Dgrout.Text = MyPileDiam
        ErrorProvider1.SetError(sender, "")
    End Sub


    Private Sub TXT_Dgrout_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Dgrout.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim tmp As Double = sender.Text

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

#End Region


    Private Sub CHK_Active_CheckedChanged(sender As System.Object, e As System.EventArgs)
    End Sub
    Private Sub CHK_AdjustPrestress_CheckedChanged_1(sender As System.Object, e As System.EventArgs)
    End Sub


    Private Sub EnableGRBoxes(IsFixedOrSpring As Boolean)
        ' GRB_4 and GRB_5 are enabled only when IsFixedOrSpring is False, while CBX_Index, GRB_3
        ' and TXT_Z are enabled in every case.
        Dim IsJumper As Boolean = True
        If IsFixedOrSpring Then IsJumper = False
        CBX_Index.Enabled = True
        ' Any exception while enabling these two controls is ignored so the remaining enabling
        ' still runs.
        Try
            GRB_3.Enabled = True
            TXT_Z.Enabled = True
        Catch ex As Exception
        End Try
        GRB_4.Enabled = IsJumper
        GRB_5.Enabled = IsJumper
    End Sub

    Private Sub CHK_UserUnbraced_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UserUnbraced.CheckedChanged
        ' LuH and LuV can only be edited while custom unbraced lengths are chosen; GetSupport
        ' still reads both boxes either way.
        If CHK_UserUnbraced.Checked Then
            TXT_LuH.Enabled = True
            TXT_LuV.Enabled = True
        Else
            TXT_LuH.Enabled = False
            TXT_LuV.Enabled = False
        End If
        CHK_UnbracedMainShaft.Visible = CHK_UserUnbraced.Checked
    End Sub

    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        ' For HsectionType index 1 the form values are pushed first, before the lengths below are
        ' compared.
        If HsectionType.SelectedIndex = 1 Then
            updateFormToPile()
        End If

        Dim MyLft As Single
        MyLft = Convert.ToSingle(NH_TXT_Lfree.Text) + Convert.ToSingle(NH_TXT_Lfix.Text)
        Dim MyH As Single
        ' Reads the last entry of MySPTemp.Li, so the list must hold at least one entry or this
        ' indexing throws.
        MyH = MySPTemp.Li(MySPTemp.Li.Count - 1).Lf
        ' When Lfree + Lfix differs from the last Lf, Lfix takes the remainder if it stays
        ' positive, otherwise the length is split one third free, two thirds fixed. With Lf = 30:
        ' Lfree 10 gives Lfix 20; Lfree 40 gives Lfree 10 and Lfix 20.
        If HsectionType.SelectedIndex = 1 And MyLft <> MyH Then
            If MySPTemp.Li(MySPTemp.Li.Count - 1).Lf > NH_TXT_Lfree.Text Then
                NH_TXT_Lfix.Text = MySPTemp.Li(MySPTemp.Li.Count - 1).Lf - NH_TXT_Lfree.Text
            Else
                NH_TXT_Lfree.Text = MySPTemp.Li(MySPTemp.Li.Count - 1).Lf / 3
                NH_TXT_Lfix.Text = MySPTemp.Li(MySPTemp.Li.Count - 1).Lf * 2 / 3
            End If
        End If
        ' With existing results, GetValues is set only when the user presses OK (MsgBox returns
        ' 1); the form hides in both cases, so Cancel closes it with GetValues left as it was.
        If IsCalculated Then
            Dim MyResp As String
            Dim MyCaption As String
            MyResp = "This action will reset project results." & vbCrLf
            MyResp = MyResp & "Do you want to proceed?"
            MyCaption = MyProgName & ":  Warning"
            ' LangNumber 1 swaps the warning to Italian text.
            If LangNumber = 1 Then
                MyCaption = MyProgName & ":  Avviso"
                MyResp = "Questa azione cancellerà i risultati dell' analisi precedente." & vbCrLf
                MyResp = MyResp & "Si desidera procedere?"
            End If
            Dim MyReturn As Integer
            MyReturn = MsgBox(MyResp, MsgBoxStyle.OkCancel, MyCaption)
            If MyReturn = 1 Then GetValues = True
        Else
            GetValues = True
        End If
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' MySPT is passed ByRef and filled from the controls. HsectionType index 0 fills a helical
    ''' pile from the TXT_ controls; otherwise, when either section-type combo is at index 1, a
    ''' non-helical pile is filled from the NH_ controls and MySPTemp. The settings after the
    ''' branch, including the belled values taken from MySPTemp rather than from controls, are
    ''' written in every case.
    ''' </summary>
    Private Sub GetSupport(ByRef MySPT As Helical_Pile, ByVal MyN As Integer)
        Dim ID As Integer
        MySPT.Name = TXT_PileName.Text
        ' A missing IsActive array is created with upper bound MyN. An existing array is not
        ' grown, so with bounds 0 to 2 and MyN = 4 the checkbox state is not stored.
        If MySPT.IsActive Is Nothing Then ReDim Preserve MySPT.IsActive(MyN)
        If MySPT.IsActive IsNot Nothing Then If MyN <= MySPT.IsActive.GetUpperBound(0) Then MySPT.IsActive(MyN) = CHK_Active.Checked
        ID = 0
        Dim Lfree, Lfix, Angle, S As Double
        MySPT.Name = TXT_PileName.Text
        If HsectionType.SelectedIndex = 0 Then                  '''' helical pile
            MySPT.isHelical = True
            MySPT.Index = CBX_Index.SelectedIndex
            ' Helical piles store -1; the non-helical branch stores the combo index plus 1, so the
            ' first method is 1.
            MySPT.PileInstallMethod = -1
            Lfree = TXT_Lfree.Text
            Lfix = TXT_Lfix.Text
            Angle = TXT_Angle.Text
            MySPT.Lfree = Lfree
            MySPT.Lfix = Lfix
            MySPT.Angle = Angle
            MySPT.S = S
            MySPT.X = TXT_X.Text
            MySPT.Z = TXT_Z.Text
            MySPT.Y = TXT_Y2.Text
            MySPT.ProtectionType = CBX_ProtectType.SelectedIndex
            MySPT.UseProtection = CHK_IncludeCorrosion.Checked
            MySPT.Tgalvanize = TXT_Tprotect.Text
            If CHK_UserUnbraced.Checked Then
                MySPT.UseCustomUnbraced = True
            Else
                MySPT.UseCustomUnbraced = False
            End If
            MySPT.LuH = TXT_LuH.Text
            MySPT.LuV = TXT_LuV.Text
            MySP.Lexternal = TXT_Lexternal.Text
            If CBX_Permanent.SelectedIndex = 1 Then MySPT.IsPermanent = True Else MySPT.IsPermanent = False
            MySPT.ShaftIsGrouted = CHK_ShaftIsGrouted.Checked
            MySPT.ShaftGroutDiameter = TXT_Dgrout.Text
            MySPT.ShaftGrout_Offset = TXT_ShaftGrout_Offset.Text
            MySPT.ShaftGroutLimitLength = CHK_ShaftGroutLimitLength.Checked
            ' Same rule as TXT_Dgrout_Validated: the grout diameter is never smaller than the Dp
            ' of the selected anchor.
            If MySPT.ShaftIsGrouted Then
                Dim myDp As Double
                myDp = Project3D.HelicalAnchors(MySPT.Index).Dp
                MySPT.ShaftGroutDiameter = Math.Max(MySPT.ShaftGroutDiameter, myDp)
            End If
            ' Runs after all the fields above are stored and receives the whole anchor table, not
            ' only the selected entry.
            MySPT.GeneratePlatePositions(Project3D.HelicalAnchors)
        ElseIf NHsectionType.SelectedIndex = 1 Or HsectionType.SelectedIndex = 1 Then
            MySPT.isHelical = False

            MySPT.PileInstallMethod = CBX_PileTypeMethod.SelectedIndex + 1
            Lfree = NH_TXT_Lfree.Text
            Lfix = NH_TXT_Lfix.Text
            Angle = NH_TXT_Angle.Text

            ' Replaces any plate list with a single fresh entry.
            ReDim MySPT.MyPlates(0)
            MySPT.MyPlates(0) = New HelicPlateResults
            MySPT.Lfree = Lfree
            MySPT.Lfix = Lfix
            MySPT.Angle = Angle
            MySPT.S = S
            MySPT.X = NH_TXT_X.Text
            MySPT.Z = NH_TXT_Z.Text
            MySPT.Y = TXT_Y1.Text
            If CBX_Permanent.SelectedIndex = 1 Then MySPT.IsPermanent = True Else MySPT.IsPermanent = False

            ' Cleared first so the stored list ends up matching MySPTemp.Li in count and order
            ' instead of growing with older entries.
            MySPT.Li.Clear()
            For ID = 1 To MySPTemp.Li.Count
                MySPT.Li.Add(MySPTemp.Li(ID - 1).clone)
            Next
        End If
        MySPT.UnbracedMainShaftDoNotUse = CHK_UnbracedMainShaft.Checked
        MySPT.PrecastTypeDriven = CBX_DrivenConcType.SelectedIndex
        MySPT.PileTipIsPlugged = CHK_TipIsPlugged.Checked
        MySPT.UseBelledCaisson = CHK_UseBell.Checked
        MySPT.BelledDiam = MySPTemp.BelledDiam
        MySPT.BelledHeight = MySPTemp.BelledHeight
        MySPT.BelledTbase = MySPTemp.BelledTbase
        MySPT.kUnbraced = TXT_kUnbraced.Text
        MySPT.Name = TXT_PileName.Text
    End Sub


    Private Sub RBTN_EditSection_Click(sender As System.Object, e As System.EventArgs) Handles RBTN_EditSection.Click
        Try
            Dim mIndex As Integer = CBX_Index.SelectedIndex
            ' Clamps the selection into the anchor table, so SelectedIndex -1 becomes 0 and an
            ' index past the end becomes the last anchor.
            mIndex = Math.Max(mIndex, 0)
            mIndex = Math.Min(mIndex, Project3D.HelicalAnchors.GetUpperBound(0))
            Dim Myform As New FRM_Helical(mIndex, nSectionCur)
            Dim i, j As Integer
            ' The combo is emptied before it is refilled with names so no entries are duplicated.
            CBX_Index.Items.Clear()
            j = Project3D.HelicalAnchors.GetUpperBound(0)
            For i = 0 To j
                CBX_Index.Items.Add(Project3D.HelicalAnchors(i).Name)
            Next
            If mIndex <= j Then
                MySPIndex = mIndex
                CBX_Index.SelectedIndex = MySPIndex
            Else
                MySPIndex = 0
                CBX_Index.SelectedIndex = 0
            End If
            ' The external pipe group is shown only when the selected anchor has an external pipe;
            ' any exception in this handler is swallowed.
            If Project3D.HelicalAnchors(CBX_Index.SelectedIndex).HasExternalPipe Then
                GRB_ExternalPipe.Visible = True
            Else
                GRB_ExternalPipe.Visible = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    ''' <summary>
    ''' Appends names to whatever the combo already holds; exceptions are ignored.
    ''' </summary>
    Private Sub UpdateHelicalAnchorList()
        Try
            Dim i As Integer
            For i = 0 To Project3D.HelicalAnchors.GetUpperBound(0)
                CBX_Index.Items.Add(Project3D.HelicalAnchors(i).Name)
            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Sub RB_PrestFromTo_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RB_PrestFromTo.CheckedChanged
        ' Start and end stage boxes are editable only while the from-to option is checked.
        TXT_Pr1.Enabled = RB_PrestFromTo.Checked
        TXT_Pr2.Enabled = RB_PrestFromTo.Checked
    End Sub

    Private Sub CHK_IncludeCorrosion_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_IncludeCorrosion.CheckedChanged
        PAN_COR.Visible = CHK_IncludeCorrosion.Checked
    End Sub


    Private Sub CBX_ProtectType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_ProtectType.SelectedIndexChanged
        ' The galvanizing group is shown only for protection type index 0.
        If CBX_ProtectType.SelectedIndex = 0 Then
            GRB_Galvanize.Visible = True
        Else
            GRB_Galvanize.Visible = False
        End If
    End Sub

    Private Sub CHK_ShaftIsGrouted_CheckedChanged_1(sender As System.Object, e As System.EventArgs) Handles CHK_ShaftIsGrouted.CheckedChanged
        ' Shows or hides the grout panel, then redraws so the picture follows the checkbox.
        PAN_ShaftGrout.Visible = CHK_ShaftIsGrouted.Checked
        GraphicsUpdate()
    End Sub

    Private Sub BTN_ToolLuV_Click(sender As Object, e As EventArgs) Handles BTN_ToolLuV.Click
        ' Places the popup to the right of the button by summing the tab control, group box and
        ' button offsets plus the button width and 15. Tab at (5,5), group at (10,10), button at
        ' (100,40) and 20 wide give (150, 78).
        Dim mX As Integer = TabControl1.Location.X + GRB_Unbraced.Location.X + sender.location.x + 15 + sender.width
        Dim mY As Integer = TabControl1.Location.Y + GRB_Unbraced.Location.Y + sender.location.y + 23
        CNTM_LuV.Show(Me, mX, mY)
    End Sub

    ''' <summary>
    ''' One handler serves four menu items, each holding a length in its Tag. For UnitSystem above 1
    ''' that length is converted from feet to metres and rounded to 3 places, e.g. Tag 15 gives
    ''' 4.572. A Tag that cannot be read as a number leaves the box unchanged.
    ''' </summary>
    Private Sub VerySoftSoilLu20FtToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VerySoftSoilLu20FtToolStripMenuItem.Click, SoftSoilLu15FtToolStripMenuItem.Click, MediumSoilLuToolStripMenuItem.Click, VeryStiffSoilLu5FtToolStripMenuItem.Click
        Try
            Dim myVal As Double = sender.tag
            If Project3D.GeneralInfo.UnitSystem > 1 Then myVal = Math.Round(myVal * 0.3048, 3)
            TXT_LuV.Text = myVal
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' One handler serves four menu items, and the clicked item's caption text itself is copied
    ''' into the box as the value.
    ''' </summary>
    Private Sub CantileverK20ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CantileverK20ToolStripMenuItem.Click, SimpleBeamK10ToolStripMenuItem.Click, PartiallyFixedK085ToolStripMenuItem.Click, FixedEndsK065ToolStripMenuItem.Click
        TXT_kUnbraced.Text = sender.text
    End Sub

End Class
End Namespace
