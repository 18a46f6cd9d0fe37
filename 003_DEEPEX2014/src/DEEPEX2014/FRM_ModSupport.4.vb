' Fills the support dialog with one stage's results for a support, lists the section's heel
' blocks, and validates the position and spacing text boxes. UpdateResults reads the force and
' moment rounding settings from Project3D.GeneralInfo. It first hides a fixed set of optional
' controls, then re-shows and fills controls by MySPT.Type, then fills the capacity, moment and
' calculation fields. The Validating handlers share one pattern: any exception cancels the event
' and puts its message on ErrorProvider1, and the matching Validated handler clears it. X and Z
' are checked against the form-level limits MyXmin/MyXmax and MyZmin/MyZmax, and MySP and
' nSectionCur pick the wall and design section.
Namespace DEEPEX2014
Partial Public Class FRM_ModSupport
    Inherits System.Windows.Forms.Form

#Region "Receive parameters, results and init form"


    ''' <summary>
    ''' Shows results only when MySPT.ResultsExist is true for CurStage. When it is false, every box
    ''' keeps whatever text an earlier call left in it. The outer Try swallows any failure part-way,
    ''' so the fields after the failing line stay stale. The slab effect value and the status update
    ''' after the Try still run.
    ''' </summary>
    Private Sub UpdateResults(ByVal MySPT As MOD_Supports.Support, ByVal CurStage As Integer)
        Dim RFORCE As Integer = Project3D.GeneralInfo.RoundF
        Dim RMOMENT As Integer = Project3D.GeneralInfo.RoundM

        Try
            If MySPT.ResultsExist(CurStage) = True Then
                'Update some results:
                TXT_Paxial.Text = Math.Round(MySPT.Fx(CurStage), 1)
                ' The axial force divided by S, at one decimal. For example, Fx = 120 and S = 2.5
                ' gives 48.
                TXT_PaxialLF.Text = Math.Round(MySPT.Fx(CurStage) / MySPT.S, 1)
                TXT_M.Text = Math.Round(MySPT.M(CurStage), 1)
                TXT_Flat.Text = Math.Round(MySPT.Flat(CurStage), 1)
                TXT_FlatLF.Text = Math.Round(MySPT.Flat(CurStage) / MySPT.S, 2)

                'Stage structure for new results:
                TXT_Flat.Visible = False
                TXT_FlatLF.Visible = False
                Label9.Visible = False
                Label15.Visible = False
                LAB_FL2.Visible = False
                LAB_F9.Visible = False
                LAB_F60.Text = Project3D.GeneralInfo.UnitF
                LAB_FSgeoUSED.Visible = False
                LAB_FSgeo.Visible = False
                TAB_SlabResults.Visible = False

                ' Types 4 and 5 have no case here, so they change no visibility and fall to the
                ' N/A branch below.
                Select Case MySPT.Type
                    Case 0  'Tieback
                        LAB_FSgeoUSED.Visible = True
                        LAB_FSgeo.Visible = True
                    Case 8, 9, 10
                        Try
                            ' The finite-element maximum force is shown only when FEMres exists.
                            ' Any lookup error is swallowed, so the panel simply stays as it was.
                            If MySPT.FEMres IsNot Nothing Then
                                'Horizontal reactions: (2023.07.28)
                                TXT_TmaxFE.Text = Math.Round(MySPT.SoilReinfResults(CurStage).TmaxFE, Project3D.GeneralInfo.RoundF)

                                PAN_MAX_FE_REACT.Visible = True
                            End If
                        Catch ex As Exception
                        End Try
                    ' Cases 1 and 2 reveal the same biaxial moment controls. Case 2 additionally
                    ' reveals the lateral-force fields, but only for piles.
                    Case 1  'Timber - some slab costump items...
                        LAB_MxALL.Visible = True
                        LAB_MyALL.Visible = True
                        LAB_MxULT.Visible = True
                        LAB_MyULT.Visible = True
                        TXT_MxALL.Visible = True
                        TXT_MyALL.Visible = True
                        TXT_MxULT.Visible = True
                        TXT_MyULT.Visible = True
                        LAB_M2.Visible = True
                        LAB_M3.Visible = True
                        LAB_M4.Visible = True
                        LAB_M5.Visible = True
                        LAB_FS_STRused.Visible = True
                        LAB_FS_STR.Visible = True
                    Case 2  'Tube
                        LAB_MxALL.Visible = True
                        LAB_MyALL.Visible = True
                        LAB_MxULT.Visible = True
                        LAB_MyULT.Visible = True
                        TXT_MxALL.Visible = True
                        TXT_MyALL.Visible = True
                        TXT_MxULT.Visible = True
                        TXT_MyULT.Visible = True
                        LAB_M2.Visible = True
                        LAB_M3.Visible = True
                        LAB_M4.Visible = True
                        LAB_M5.Visible = True
                        LAB_FS_STRused.Visible = True
                        LAB_FS_STR.Visible = True
                        If MySPT.IsPile = True Then
                            TXT_Flat.Visible = True
                            TXT_FlatLF.Visible = True
                            Label9.Visible = True
                            Label15.Visible = True
                            LAB_FL2.Visible = True
                            LAB_F9.Visible = True
                        End If
                    Case 3  'Slab
                        LAB_MxULT.Visible = True
                        LAB_MxALL.Visible = True
                        TXT_MxALL.Visible = True
                        TXT_MxULT.Visible = True
                        LAB_M3.Visible = True
                        LAB_M2.Visible = True
                        LAB_FS_STRused.Visible = True
                        LAB_FS_STR.Visible = True
                        TAB_SlabResults.Visible = True
                        LAB_MUC1.Visible = True
                        TXT_MuC.Visible = True
                        LAB_M12.Visible = True
                        ' Fills the end moments, shears and capacities in order. A failing lookup
                        ' stops the sequence there, so later boxes keep older text. uBottom is
                        ' rounded with RoundA, not a fixed two decimals.
                        Try
                            TXT_ML.Text = Math.Round(MySPT.ML(CurStage), 2)
                            TXT_MLfactored.Text = Math.Round(MySPT.MLfactored(CurStage), 2)
                            TXT_MR.Text = Math.Round(MySPT.MR(CurStage), 2)
                            TXT_MRfactored.Text = Math.Round(MySPT.MRfactored(CurStage), 2)
                            TXT_VL.Text = Math.Round(MySPT.VL(CurStage), 2)
                            TXT_VLdesign.Text = Math.Round(MySPT.VLfactored(CurStage), 2)
                            TXT_VR.Text = Math.Round(MySPT.VR(CurStage), 2)
                            TXT_VRdesign.Text = Math.Round(MySPT.VRfactored(CurStage), 2)
                            TXT_MuC.Text = Math.Round(MySPT.MCFactored(CurStage), 2)
                            TXT_VcapL.Text = Math.Round(MySPT.VultL(CurStage), 2)
                            TXT_VCapR.Text = Math.Round(MySPT.VultR(CurStage), 2)
                            Label19.Text = Math.Round(MySPT.MxULTtop(CurStage), 2)
                            TXT_Ubotton.Text = Math.Round(MySPT.uBottom(CurStage), Project3D.GeneralInfo.RoundA)
                        Catch ex As Exception
                        End Try
                    ' Shows the same slab layout as case 3. It then hides the bottom value,
                    ' renames the two result tabs for end values, shows the waler support panel,
                    ' and also fills Rnormal.
                    Case 6  'Walers residing on pad piles
                        LAB_MxULT.Visible = True
                        LAB_MxALL.Visible = True
                        TXT_MxALL.Visible = True
                        TXT_MxULT.Visible = True
                        LAB_M3.Visible = True
                        LAB_M2.Visible = True
                        LAB_FS_STRused.Visible = True
                        LAB_FS_STR.Visible = True
                        TAB_SlabResults.Visible = True
                        LAB_MUC1.Visible = True
                        TXT_MuC.Visible = True
                        LAB_M12.Visible = True


                        TXT_Ubotton.Visible = False
                        Label39.Visible = False
                        LAB_WL1.Visible = False
                        TabPage6.Text = "Moments at ends"
                        TabPage7.Text = "Shears at ends"
                        Panel_WalerSupportR.Visible = True

                        Try
                            TXT_ML.Text = Math.Round(MySPT.ML(CurStage), 2)
                            TXT_MLfactored.Text = Math.Round(MySPT.MLfactored(CurStage), 2)
                            TXT_MR.Text = Math.Round(MySPT.MR(CurStage), 2)
                            TXT_MRfactored.Text = Math.Round(MySPT.MRfactored(CurStage), 2)
                            TXT_VL.Text = Math.Round(MySPT.VL(CurStage), 2)
                            TXT_VLdesign.Text = Math.Round(MySPT.VLfactored(CurStage), 2)
                            TXT_VR.Text = Math.Round(MySPT.VR(CurStage), 2)
                            TXT_VRdesign.Text = Math.Round(MySPT.VRfactored(CurStage), 2)
                            TXT_MuC.Text = Math.Round(MySPT.MCFactored(CurStage), 2)
                            TXT_VcapL.Text = Math.Round(MySPT.VultL(CurStage), 2)
                            TXT_VCapR.Text = Math.Round(MySPT.VultR(CurStage), 2)
                            Label19.Text = Math.Round(MySPT.MxULTtop(CurStage), 2)
                            TXT_Ubotton.Text = Math.Round(MySPT.uBottom(CurStage), Project3D.GeneralInfo.RoundA)
                            TXT_Rnormal.Text = Math.Round(MySPT.Rnormal(CurStage), 2)
                        Catch ex As Exception
                        End Try


                    ' Shows the geotechnical FS labels and only the first moment label. The Mx box
                    ' hidden here is made visible again further down, because type 7 is in the
                    ' first moment group there.
                    Case 7  'Waler in compression
                        LAB_FSgeoUSED.Visible = True
                        LAB_FSgeo.Visible = True
                        LAB_MxALL.Visible = True
                        LAB_MxULT.Visible = False
                        LAB_MyULT.Visible = False
                        TXT_MxALL.Visible = False
                        TXT_MyALL.Visible = False
                        TXT_MxULT.Visible = False
                        TXT_MyULT.Visible = False
                        LAB_M2.Visible = True
                        LAB_M3.Visible = False
                        LAB_M4.Visible = False
                        LAB_M5.Visible = False
                        LAB_FS_STRused.Visible = True
                        LAB_FS_STR.Visible = True
                End Select


                '*************************************************** Section applying to all elements (test):
                Try
                    ' Ultimate factor of safety at three decimals. An error leaves the previous
                    ' text.
                    LAB_FS_STRused.Text = Math.Round(MySPT.FS_ULT(CurStage), 3)
                Catch ex As Exception
                End Try


                ' Types 4 and 5 skip all capacity fields and get N/A instead.
                If MySPT.Type <> 4 And MySPT.Type <> 5 Then
                    TXT_PallSTR.Text = Math.Round(MySPT.PallSTR(CurStage), RFORCE)
                    TXT_PultSTR.Text = Math.Round(MySPT.PultSTR(CurStage), RFORCE)


                    TXT_Pall.Text = Math.Round(MySPT.Pall(CurStage), RFORCE)
                    TXT_Pult.Text = Math.Round(MySPT.Pult(CurStage), RFORCE)


                    ' Geotechnical capacities apply to types 0, 8, 9 and 10. The geotechnical FS
                    ' is written only when WallIndexEnd < 0.
                    If MySPT.Type = 0 Or MySPT.Type = 8 Or MySPT.Type = 10 Or MySPT.Type = 9 Then
                        TXT_PallGEO.Text = Math.Round(MySPT.PallGEO(CurStage), RFORCE)
                        TXT_PultGEO.Text = Math.Round(MySPT.PultGEO(CurStage), RFORCE)


                        'Tieback type:
                        If MySPT.WallIndexEnd < 0 Then
                            Try
                                LAB_FSgeoUSED.Text = Math.Round(MySPT.FS_GEO(CurStage), 3)
                            Catch ex As Exception
                            End Try
                        End If

                    ElseIf MySPT.Type = 2 And MySPT.IsPile = True Then
                        TXT_PallGEO.Text = Math.Round(MySPT.PallGEO(CurStage), RFORCE)
                        TXT_PultGEO.Text = Math.Round(MySPT.PultGEO(CurStage), RFORCE)


                    ElseIf MySPT.Type = 2 And MySPT.IsConnectedToHeelBlock = True Then
                        TXT_PallGEO.Text = Math.Round(MySPT.PallGEO(CurStage), RFORCE)


                    ElseIf MySPT.Type = 7 Then
                        TXT_PallGEO.Text = Math.Round(MySPT.PallGEO(CurStage), RFORCE)
                        TXT_PultGEO.Text = Math.Round(MySPT.PultGEO(CurStage), RFORCE)


                    Else
                        TXT_PallGEO.Text = "N/A"
                        TXT_PultGEO.Text = "N/A"
                    End If


                    ' Types 1, 2 and 7 show both moment axes, and types 3 and 6 only the x axis.
                    ' Everything else gets N/A in all four boxes.
                    If MySPT.Type = 1 Or MySPT.Type = 2 Or MySPT.Type = 7 Then 'Applies to waler type
                        TXT_MxALL.Text = Math.Round(MySPT.MxALL(CurStage), RMOMENT)
                        TXT_MyALL.Text = Math.Round(MySPT.MyALL(CurStage), RMOMENT)
                        TXT_MxULT.Text = Math.Round(MySPT.MxULT(CurStage), RMOMENT)
                        TXT_MyULT.Text = Math.Round(MySPT.MyULT(CurStage), RMOMENT)
                        TXT_MxALL.Visible = True

                    ElseIf MySPT.Type = 3 Or MySPT.Type = 6 Then  'applies to slab:
                        TXT_MxULT.Text = Math.Round(MySPT.MxULT(CurStage), RMOMENT)
                        TXT_MxALL.Text = Math.Round(MySPT.MxALL(CurStage), RMOMENT)
                        TXT_MyALL.Text = "N/A"
                        TXT_MyULT.Text = "N/A"

                    Else
                        TXT_MxULT.Text = "N/A"
                        TXT_MxALL.Text = "N/A"
                        TXT_MyALL.Text = "N/A"
                        TXT_MyULT.Text = "N/A"
                    End If

                    Try
                        TXT_StressCheck.Text = Math.Round(MySPT.StressCheck(CurStage), 3)
                    Catch ex As Exception
                    End Try

                Else
                    ' Rewrites the same axial values already set at the top, then marks every
                    ' capacity field N/A.
                    TXT_Paxial.Text = Math.Round(MySPT.Fx(CurStage), 1)
                    TXT_PaxialLF.Text = Math.Round(MySPT.Fx(CurStage) / MySPT.S, 1)

                    TXT_PallSTR.Text = "N/A"
                    TXT_PallGEO.Text = "N/A"
                    TXT_PultSTR.Text = "N/A"
                    TXT_PultGEO.Text = "N/A"
                    TXT_StressCheck.Text = "N/A"
                    TXT_Pall.Text = "N/A"
                    TXT_Pult.Text = "N/A"
                    TXT_MxULT.Text = "N/A"
                    TXT_MxALL.Text = "N/A"
                    TXT_MyALL.Text = "N/A"
                    TXT_MyULT.Text = "N/A"
                    LAB_FSgeoUSED.Text = "N/A"
                End If
                '*************************************************************************

                If MySPT.CapGEOcalc(CurStage) IsNot Nothing Then
                    TXT_GeoCalc.Text = MySPT.CapGEOcalc(CurStage)
                End If
                If MySPT.CapSTRcalc(CurStage) IsNot Nothing Then
                    TXT_STR_Calc.Text = MySPT.CapSTRcalc(CurStage)
                End If

                ' Warns only for type 0 with WallIndexEnd < 0 when PultSTR < PultGEO. For example,
                ' STR 300 and GEO 350 shows it. Nothing in this method hides the label again once
                ' it is shown.
                If MySPT.Type = 0 Then
                    'Tieback type:
                    If MySPT.WallIndexEnd < 0 Then
                        If MySPT.PultSTR(CurStage) < MySPT.PultGEO(CurStage) Then
                            LAB_Warnings.Visible = True
                            LAB_Warnings.Text = "Warning: Ultimate geotechnical tieback capacity > Ultimate structural capacity. EC standards recommend GEO<STR."
                            LAB_Warnings.ForeColor = Color.Black
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        ' Runs whether or not results existed, because it sits outside the results Try.
        SLAB_EffectI.Value = MySPT.MomentEffective
        Try
            UpdateStatusParatie()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds to CBX_HeelBlocks without clearing it first. An empty list disables the heel-block
    ''' checkbox and the combo and adds one placeholder line. Otherwise each item is prefixed with
    ''' its index, so heel blocks named A and B appear as "0: A" and "1: B".
    ''' </summary>
    Private Sub UpdateHeelBlocks(ByRef DS As MOD_DesignSectionClass.DesignSection)
        If DS.HeelBlocks.Count = 0 Then
            CHK_ConnectToHeelBlock.Enabled = False
            CBX_HeelBlocks.Items.Add("No heelblocks")

            CBX_HeelBlocks.Enabled = False
        Else
            For p = 0 To DS.HeelBlocks.Count - 1
                CBX_HeelBlocks.Items.Add(CStr(p) & ": " & DS.HeelBlocks(p).Name)
            Next
        End If
    End Sub

#End Region

#Region "Validation"

    ''' <summary>
    ''' Signals bad input by throwing; the caller turns the exception message into the error text.
    ''' An empty text gives "This is a required field", "abc" gives "Enter a numeric value", and
    ''' "-2" gives "Enter a positive value". Zero passes. sender is late-bound, so its Text is read
    ''' at run time.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        'Perform some validation on the input
        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If
        Dim sText As String = sender.Text
        Dim d As Boolean = IsNumeric(sText) 'try to cast it as a double
        If Not d Then
            Throw New Exception("Enter a numeric value")
        End If

        If d Then
            Dim z As Long = sender.Text
            If CDbl(sender.Text) < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike the positive check, an empty box is silently set to "0" and negatives pass. Only
    ''' non-numeric text throws.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)
        'Perform some validation on the input
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim sText As String = sender.Text
            Dim d As Boolean = IsNumeric(sText) 'try to cast it as a double
            If Not d Then
                Throw New Exception("Enter a numeric value")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reached only when Validating did not cancel, so the earlier error mark is removed.
    ''' </summary>
    Private Sub TXT_X_Validated(sender As Object, e As EventArgs) Handles TXT_X.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Converts both X and the current Z text to Double. Non-numeric Z text throws, and X is then
    ''' rejected with that conversion message.
    ''' </summary>
    Private Sub TXT_X_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_X.Validating
        Try
            ValidateNumber(sender)

            Dim ThisX As Double = sender.Text
            Dim ThisZ As Double = TXT_Z.Text

            ' For a wall using an RT wall, MyXmin and MyXmax are handed to Find_RT_Xlimits_AtEL
            ' together with the Z elevation. This happens before the range test below reads them.
            If MySP.WallIndex >= 0 Then
                If Project3D.DesignSections(nSectionCur).Staging.Item(MySP.WallIndex).MyWall.UseRT_Wall Then
                    'We have to do a discretization of RT
                    Dim RT As MOD_RT_WALL.RT_Wall = Project3D.DesignSections(nSectionCur).RT_Wal(MySP.WallIndex)
                    MOD_RT_WALL.Find_RT_Xlimits_AtEL(RT, ThisZ, MyXmin, MyXmax)
                End If
            End If


            ' The range test needs both an enabled box and OptionLimitX. With limits 0 and 10, X =
            ' 12 gives "X must be between 0 & 10", while X = 10 passes because the bounds are
            ' inclusive.
            If TXT_X.Enabled = True Then
                If OptionLimitX = True Then
                    If ThisX < MyXmin Or ThisX > MyXmax Then
                        Throw New Exception("X must be between " & Math.Round(MyXmin, 2) & " & " & Math.Round(MyXmax, 2))
                    End If
                End If
            End If

        Catch ex As Exception
            ' Cancelling Validating keeps focus in the box until the value is accepted.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Z_Validated(sender As Object, e As EventArgs) Handles TXT_Z.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Inclusive range check against MyZmin/MyZmax, made only while TXT_Z is enabled. Empty text
    ''' first becomes "0" and is then checked like any other value.
    ''' </summary>
    Private Sub TXT_Z_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Z.Validating
        Try
            ValidateNumber(sender)
            Dim ThisZ As Double = sender.Text
            If TXT_Z.Enabled = True Then
                If ThisZ < MyZmin Or ThisZ > MyZmax Then
                    Throw New Exception("Zmust be between " & Math.Round(MyZmin, 2) & " & " & Math.Round(MyZmax, 2))
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_S_Validated(sender As Object, e As EventArgs) Handles TXT_S.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' After the positivity check, suggests a minimum spacing by unit system and CBX_SupportType
    ''' index: 0 gets the tieback minimum, 1 the strut minimum. MsgBox returns 6 for Yes, which
    ''' replaces the text. No still accepts the smaller value, since nothing cancels.
    ''' </summary>
    Private Sub TXT_S_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_S.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim S As Double = sender.Text
            Dim sHL As String
            Dim l As Integer
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = UnitSystemEnum.UST_English Then
                If S < 5 And CBX_SupportType.SelectedIndex = 0 Then
                    sHL = "NOTE: Typical tieback spacing >= 5 ft " & vbNewLine
                    sHL = sHL & "Do you want to use 5 ft?"
                    l = MsgBox(sHL, MsgBoxStyle.YesNo)
                    If l = 6 Then    'User wants to change
                        sender.Text = 5
                    End If
                End If
                If S < 10 And CBX_SupportType.SelectedIndex = 1 Then
                    sHL = "NOTE: Typical strut spacing >= 10 ft " & vbNewLine
                    sHL = sHL & "Do you want to use 10 ft?"
                    l = MsgBox(sHL, MsgBoxStyle.YesNo)
                    If l = 6 Then    'User wants to change
                        sender.Text = 10
                    End If
                End If
            Else
                ' Metric example: index 0 with S = 1.2 asks about 1.5; answering Yes sets the box
                ' to 1.5. S = 1.5 raises no prompt because the test is strictly less than.
                If S < 1.5 And CBX_SupportType.SelectedIndex = 0 Then
                    sHL = "NOTE: Typical tieback spacing >= 1.5 m " & vbNewLine
                    sHL = sHL & "Do you want to use 1.5?"
                    l = MsgBox(sHL, MsgBoxStyle.YesNo)
                    If l = 6 Then    'User wants to change
                        sender.Text = 1.5
                    End If
                End If
                If S < 3 And CBX_SupportType.SelectedIndex = 1 Then
                    sHL = "NOTE: Typical strut spacing >= 3 m" & vbNewLine
                    sHL = sHL & "Do you want to use 3m?"
                    l = MsgBox(sHL, MsgBoxStyle.YesNo)
                    If l = 6 Then    'User wants to change
                        sender.Text = 3
                    End If
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the Lfree error mark after validation succeeds.
    ''' </summary>
    Private Sub TXT_Lfree_Validated(sender As Object, e As EventArgs) Handles TXT_Lfree.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

#End Region

End Class
End Namespace
