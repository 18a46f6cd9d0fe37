' These handlers respond to ribbon controls on the main form for settlement calculation,
' slope-stability options and seismic input (two coefficients, a B factor, a pressure option and a
' method), and store each value in the current stage of the parent design section. Each handler
' resolves the parent with GetMyDSparent but reads the stage from the selected section's StageCur.
' It then writes either to per-wall Staging(i).S(stage) records or, when the section reports no
' walls, to Stages(stage). ExamineAllLinks, RefreshViews and Invalidate sit after the Try, so they
' still run when the swallowed body throws. Most handlers return at once while
' MyTabsAreUpdatingNow is set, so filling the controls from the model writes nothing back.
Imports System.Math
Imports DEEPEX2014.ModMain
Imports Elegant.Ui

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its Value goes to EQ_ax of the checked walls on Validated, on Enter and on every
    ''' ValueChanged.
    ''' </summary>
    Friend WithEvents RTXT_EQ_Ax As Elegant.Ui.NumericUpDown
    ''' <summary>
    ''' Its Value is stored in the EQ_ay field, not an "az" field, by the same three paths as the Ax
    ''' box.
    ''' </summary>
    Friend WithEvents RTXT_EQ_Az As Elegant.Ui.NumericUpDown
    ''' <summary>
    ''' Its Pressed state becomes SETTL_Calc of the current stage.
    ''' </summary>
    Friend WithEvents TOG_Settle_Calc As Elegant.Ui.ToggleButton

    ''' <summary>
    ''' Stores the toggle state as SETTL_Calc for the current stage. With conventional analysis and
    ''' no springs, switching it on also turns on Clough_Calculate, because settlements then rely on
    ''' Clough wall displacements.
    ''' </summary>
    Private Sub CHK_Settlements_CheckedChanged(sender As Object, e As EventArgs) Handles TOG_Settle_Calc.Click
        If ModMain.MyTabsAreUpdatingNow Then Exit Sub
        Dim ErrNo As Integer = -1, StageNo As Integer, nTop As Integer, C As Boolean, DSM As Integer
        Dim Xdir As Boolean, i As Integer, j As Integer
        Try
            DSM = nDesignSection
            ' Data is written to the parent section, while the stage number below comes from the
            ' selected section itself.
            DSM = GetMyDSparent(Project3D.DesignSections, DSM)
            StageNo = Project3D.DesignSections(nDesignSection).StageCur
            nTop = 0 : nTop = CHK_UseWall.SelectedIndex : nTop = Max(nTop, 0)
            If CHK_UseWall.Items.Count > 1 Then
                If CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then nTop = 2
            End If
            C = TOG_Settle_Calc.Pressed ' GetState
            If Project3D.DesignSections(DSM).GetNumberOfWalls > 0 Then
                ' The bound is inclusive, so a wall count of 1 writes indexes 0 and 1.
                For i = 0 To Project3D.DesignSections(DSM).GetNumberOfWalls
                    Project3D.DesignSections(DSM).Staging(i).S(StageNo).SETTL_Calc = C
                Next
            Else
                Project3D.DesignSections(DSM).Stages(StageNo).SETTL_Calc = C
            End If


            ' The prompt appears only when switching on. Switching off leaves the Clough flags as
            ' they were.
            If Not Project3D.DesignSections(DSM).UseSprings And Project3D.DesignSections(DSM).UseConventional Then
                If C Then
                    Dim i0 As Integer = StageNo, i1 As Integer = StageNo
                    Dim y As String = "To calculate settlements with conventional analysis, wall displacements with Clough method will be enabled." &
                                        "Would you like to enable Clough displacements for all stages (recommended)?"
                    ' Yes widens the range to stages 0 through GetNumberOfStages inclusive. No
                    ' keeps i0 = i1 = StageNo, so only the current stage is changed, for example
                    ' stage 3 only.
                    If MsgBox(y, MsgBoxStyle.YesNo, ModMain.MyProgName + ":  Warning") = MsgBoxResult.Yes Then
                        i0 = 0
                        i1 = Project3D.DesignSections(DSM).GetNumberOfStages
                    End If

                    ' This walks Staging(0..wall count) even when the count is 0, so a wall-less
                    ' section still gets Staging(0) set.
                    For i = 0 To Project3D.DesignSections(DSM).GetNumberOfWalls
                        For j = i0 To i1
                            Project3D.DesignSections(DSM).Staging(i).S(j).Clough_Calculate = True
                        Next
                    Next


                End If
            End If

        Catch ex As Exception

        End Try
        ' It runs even if the body threw, but not after the early exit on MyTabsAreUpdatingNow.
        MOD_DesignSections.ExamineAllLinks(DSM, Project3D.DesignSections)

        RefreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Opens the slope options dialog on the current stage's own slope settings if it has any,
    ''' otherwise on the section-wide SlopeSR(0). It then discards calculated slope results.
    ''' </summary>
    Private Sub RBTN_Slope_Options_Click(sender As Object, e As EventArgs) Handles RBTN_Slope_Options.Click
        Dim dsm As Integer = nDesignSection, S As Integer
        dsm = GetMyDSparent(Project3D.DesignSections, dsm)
        Try
            S = Project3D.DesignSections(nDesignSection).StageCur
            Dim sI As Integer = SlopeStabilityStageAssumptions.GetObjectIndexFromStageNumber(project3d.DesignSections(dsm).SlopeStageAssumptions, S)
            ' A negative index means no stage-specific assumptions exist for stage S.
            Dim cG As Boolean = sI < 0
            If cG Then
                Dim slopeOptionsForm As New FRM_SlopeOptions(Project3D.DesignSections(dsm).SlopeSR(0), dsm)
                ' When getmyvals returns False the Exit Sub skips the reset and refresh below, so
                ' cancelling keeps the existing results.
                If Not slopeOptionsForm.getmyvals Then Exit Sub
            Else
                Dim slopeOptionsForm As New FRM_SlopeOptions(Project3D.DesignSections(dsm).SlopeStageAssumptions(sI).slopeSR, dsm)
                If Not slopeOptionsForm.getmyvals Then Exit Sub
            End If
        Catch ex As Exception

        End Try
        ' The reset is keyed on nDesignSection, the selected section, not on the parent dsm used
        ' above.
        MOD_DesignSections.ResetCalculatedDesignSectionSlope(Project3D.DesignSections, nDesignSection)
        RefreshViews()
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' The Click path writes EQ_Use directly and sets which seismic panels are enabled. The
    ''' Validated handler below stores the same choice again through the command center.
    ''' </summary>
    Private Sub CHK_UseSeismic_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseSeismic.Click
        If ModMain.MyTabsAreUpdatingNow Then Exit Sub
        Dim my As Integer, DSm As Integer
        Dim udEQ As Boolean = False
        DSm = nDesignSection
        DSm = GetMyDSparent(Project3D.DesignSections, DSm)
        Try
            ' sender is late-bound here, so this relies on the clicked control exposing a Checked
            ' property.
            If sender.checked = False Then
                RTXT_EQ_Ax.Enabled = False : RTXT_EQ_Az.Enabled = False
                RibbonGroupPanel_EQ2.Enabled = False : RibbonGroupPanel_EQ3.Enabled = False : RibbonGroupPanel_EQ4.Enabled = False
            Else
                RTXT_EQ_Ax.Enabled = True : RTXT_EQ_Az.Enabled = True
                ' EQ3 and EQ4 start disabled here. They are set again just below from udEQ and the
                ' stored method.
                RibbonGroupPanel_EQ2.Enabled = True : RibbonGroupPanel_EQ3.Enabled = False : RibbonGroupPanel_EQ4.Enabled = False
                udEQ = True
            End If

            my = Project3D.DesignSections(nDesignSection).StageCur
            ' Every wall's record for the current stage receives the flag, from index 0 through
            ' the wall count inclusive.
            For i = 0 To Project3D.DesignSections(DSm).GetNumberOfWalls
                Project3D.DesignSections(DSm).Staging(i).S(my).EQ_Use = udEQ
            Next
            RibbonGroupPanel_EQ4.Enabled = udEQ
            ' The method is read from wall 0 only. Values other than 0, 1 and 3 match no case and
            ' leave EQ3 and the B box as set above.
            Select Case Project3D.DesignSections(DSm).Staging(0).S(my).EQ_Method
                Case 0
                    RibbonGroupPanel_EQ3.Enabled = udEQ
                    CHK_EQ_FromHexc.Enabled = True
                Case 1
                    RibbonGroupPanel_EQ3.Enabled = udEQ
                    RTXT_EQ_B.Enabled = True : CHK_EQ_FromHexc.Enabled = True
                Case 3
                    RTXT_EQ_B.Enabled = False : RTXT_EQ_B.Enabled = False : CHK_EQ_FromHexc.Enabled = False
                    RibbonGroupPanel_EQ3.Enabled = False
            End Select

        Catch ex As Exception

        End Try
        MOD_DesignSections.ExamineAllLinks(DSm, Project3D.DesignSections)
        RefreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Runs when focus leaves the checkbox. It backs up the linked sections and then applies
    ''' command 17 to the walls checked in CHK_UseWall.
    ''' </summary>
    Private Sub CHK_UseEQ_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseSeismic.Validated
        If ModMain.MyTabsAreUpdatingNow Then Exit Sub

        Dim StageNo As Integer, nTop As Integer, DSm As Integer, CommandId As Integer = 17 'Seismic coeffs
        Dim udEQ As Boolean = CHK_UseSeismic.Checked
        Try
            Dim u As String = Lstr(5092), M As String = Lstr(5000)
            StageNo = Project3D.DesignSections(nDesignSection).StageCur
            DSm = nDesignSection
            DSm = GetMyDSparent(Project3D.DesignSections, DSm)

            nTop = CHK_UseWall.SelectedIndex : nTop = Max(nTop, 0)
            Dim li As List(Of Integer) = DeepCommandCenters.ListOfCheckedItemsFromCheckListBox(CHK_UseWall)

            ' The backup is taken before the command so the previous state of every linked section
            ' can be restored.
            MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, DSm))
            ' li limits the command to the wall indexes checked in CHK_UseWall. M and u are the
            ' localized texts passed for the confirmation.
            DeepCommandCenters.ApplyUpdateCommandWithAsk(Project3D, DSm, StageNo, CommandId, udEQ, 0, False, li, 0, 0, M, u, False, False)
            If CHK_UseSeismic.Checked Then
                RTXT_EQ_Az.Enabled = True : RTXT_EQ_Ax.Enabled = True
            Else
                RTXT_EQ_Az.Enabled = False : RTXT_EQ_Ax.Enabled = False
            End If
        Catch ex As Exception

        End Try
        MOD_DesignSections.ExamineAllLinks(DSm, Project3D.DesignSections)
        RefreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Writes the box's Value to EQ_ax of the current stage. Only walls checked in CHK_UseWall are
    ''' written; a section without walls uses Stages.
    ''' </summary>
    Private Sub RTXT_aX_Validated(sender As Object, e As EventArgs) Handles RTXT_EQ_Ax.Validated
        If ModMain.MyTabsAreUpdatingNow Then Exit Sub
        Dim ErrNo As Integer = -1, StageNo As Integer, nTop As Integer, DSM As Integer
        Try
            DSM = nDesignSection
            DSM = GetMyDSparent(Project3D.DesignSections, DSM)
            StageNo = Project3D.DesignSections(nDesignSection).StageCur
            nTop = 0 : nTop = CHK_UseWall.SelectedIndex : nTop = Max(nTop, 0)
            If CHK_UseWall.Items.Count > 1 Then
                If CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then nTop = 2
            End If
            If Project3D.DesignSections(DSM).GetNumberOfWalls > 0 Then

                For i = 0 To Project3D.DesignSections(DSM).GetNumberOfWalls
                    ' The check-list index is taken as the wall index, so item i controls
                    ' Staging(i).
                    If CHK_UseWall.GetItemCheckState(i) = CheckState.Checked Then
                        Project3D.DesignSections(DSM).Staging(i).S(StageNo).EQ_ax = RTXT_EQ_Ax.Value
                    End If
                Next
            Else
                Project3D.DesignSections(DSM).Stages(StageNo).EQ_ax = RTXT_EQ_Ax.Value
            End If
        Catch ex As Exception

        End Try
        MOD_DesignSections.ExamineAllLinks(DSM, Project3D.DesignSections)
        RefreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Key value 13 is Enter. It applies the value straight through the Validated handler, without
    ''' a Validating call first, unlike the EQ_B box.
    ''' </summary>
    Private Sub RTXT_aX_KeyPressed(sender As Object, e As KeyEventArgs) Handles RTXT_EQ_Ax.KeyDown
        Dim KeyPressed As String
        Dim NoArgs As EventArgs = Nothing
        Try
            KeyPressed = e.KeyValue.ToString
            If KeyPressed = "13" Then
                Call RTXT_aX_Validated(sender, NoArgs)
            End If


        Catch ex As Exception

        End Try
    End Sub

    ' called by a Change Value Button from the Keyboard
    Private Sub RTXT_EQ_Ax_ValueChanged(sender As Object, e As EventArgs) Handles RTXT_EQ_Ax.ValueChanged
        Call RTXT_aX_Validated(sender, e)
    End Sub

    ''' <summary>
    ''' Same flow as the Ax handler, but the value lands in EQ_ay.
    ''' </summary>
    Private Sub RTXT_aZ_Validated(sender As Object, e As EventArgs) Handles RTXT_EQ_Az.Validated
        If ModMain.MyTabsAreUpdatingNow Then Exit Sub

        Dim ErrNo As Integer = -1, StageNo As Integer, nTop As Integer, DSM As Integer
        Try
            DSM = nDesignSection
            DSM = GetMyDSparent(Project3D.DesignSections, DSM)

            StageNo = Project3D.DesignSections(nDesignSection).StageCur
            nTop = 0 : nTop = CHK_UseWall.SelectedIndex : nTop = Max(nTop, 0)
            If CHK_UseWall.Items.Count > 1 Then
                If CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then nTop = 2
            End If
            If Project3D.DesignSections(DSM).GetNumberOfWalls > 0 Then
                For i = 0 To Project3D.DesignSections(DSM).GetNumberOfWalls
                    If CHK_UseWall.GetItemCheckState(i) = CheckState.Checked Then
                        Project3D.DesignSections(DSM).Staging(i).S(StageNo).EQ_ay = RTXT_EQ_Az.Value
                    End If
                Next

            Else
                Project3D.DesignSections(DSM).Stages(StageNo).EQ_ay = RTXT_EQ_Az.Value
            End If
        Catch ex As Exception

        End Try
        MOD_DesignSections.ExamineAllLinks(DSM, Project3D.DesignSections)

        RefreshViews()
        Me.Invalidate()
    End Sub
    Private Sub RTXT_aZ_KeyPressed(sender As Object, e As KeyEventArgs) Handles RTXT_EQ_Az.KeyDown
        Dim KeyPressed As String
        Dim NoArgs As EventArgs = Nothing
        Try
            KeyPressed = e.KeyValue.ToString
            If KeyPressed = "13" Then
                Call RTXT_aZ_Validated(sender, NoArgs)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rejects values with an absolute value of 1 or more by cancelling validation. For absolute
    ''' values above 0.3 it offers to clamp the entry to ±0.3.
    ''' </summary>
    Private Sub RTXT_az_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles RTXT_EQ_Az.Validating
        Dim dOwn As Double, MB_Result As Integer, MSg As String
        Try
            ' Text is converted implicitly to Double. Non-numeric text throws and takes the same
            ' refusal path as an out-of-range value.
            dOwn = sender.Text
            If dOwn >= 1.0 Then Throw New System.Exception(Lstr(5093))
            If dOwn <= -1.0 Then Throw New System.Exception(Lstr(5094))
            ' Example: 0.45 passes both bounds, exceeds 0.3 and prompts. Yes rewrites the text to
            ' 0.3, while No keeps 0.45.
            If dOwn > 0.3 Then
                MSg = Lstr(5095) + vbNewLine
                MSg += Lstr(5096) + vbNewLine
                MSg += Lstr(5097)
                MB_Result = MsgBox(MSg, MsgBoxStyle.YesNo, Lstr(5098))
                If MB_Result = vbYes Then
                    sender.text = 0.3
                End If
            End If

            If dOwn < -0.3 Then
                MSg = Lstr(5095) + vbNewLine
                MSg += Lstr(5099) + vbNewLine
                MSg += Lstr(5100)
                MB_Result = MsgBox(MSg, MsgBoxStyle.YesNo, Lstr(5098))
                If MB_Result = vbYes Then
                    sender.text = -0.3
                End If
            End If

            ' An accepted entry clears the remembered refusal, so a later refusal of the same text
            ' is reported again.
            RefusedSeismicText = Nothing
        Catch ex As Exception
            ' Cancel keeps focus in the box, so Validated does not write the refused text.
            e.Cancel = True
            Call TellSeismicRefusal(sender, ex, Lstr(5098))
        End Try

    End Sub
    ''' <summary>
    ''' Same bounds and clamping as the Az box, with its own messages and title.
    ''' </summary>
    Private Sub RTXT_ax_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles RTXT_EQ_Ax.Validating
        Dim dOwn As Double, MB_Result As Integer, MSg As String
        Try
            dOwn = sender.Text
            If dOwn >= 1.0 Then Throw New System.Exception(Lstr(5101))
            If dOwn <= -1.0 Then Throw New System.Exception(Lstr(5102))
            If dOwn > 0.3 Then
                MSg = Lstr(5103) + vbNewLine
                MSg += Lstr(5104) + vbNewLine
                MSg += Lstr(5105)
                MB_Result = MsgBox(MSg, MsgBoxStyle.YesNo, Lstr(5106))
                If MB_Result = vbYes Then
                    sender.text = 0.3
                End If
            End If

            If dOwn < -0.3 Then
                MSg = Lstr(5103) + vbNewLine
                MSg += Lstr(5107) + vbNewLine
                MSg += Lstr(5108)
                MB_Result = MsgBox(MSg, MsgBoxStyle.YesNo, Lstr(5106))
                If MB_Result = vbYes Then
                    sender.text = -0.3
                End If
            End If

            RefusedSeismicText = Nothing
        Catch ex As Exception
            e.Cancel = True
            Call TellSeismicRefusal(sender, ex, Lstr(5106))
        End Try

    End Sub

    ' Text of the seismic box last refused. Each mouse move over the drawing focuses the command box and
    ' validates the refused box again, so the reason is told once for each refused entry.
    Private RefusedSeismicText As String

    ''' <summary>
    ''' Shows the refusal message only when the box text differs from the last refused text.
    ''' Example: 1.5 is reported and remembered, repeated validations of 1.5 stay silent, and then 2
    ''' is reported.
    ''' </summary>
    Private Sub TellSeismicRefusal(sender As Object, ex As Exception, Title As String)
        ' Both seismic boxes share the one remembered text, and an accepted entry in either box
        ' clears it.
        If String.Equals(CStr(sender.Text), RefusedSeismicText) Then Exit Sub
        RefusedSeismicText = sender.Text
        MsgBox(ex.Message, MsgBoxStyle.Exclamation, Title)
    End Sub
    ' Called by a Change Value Button from the Keyboard
    Private Sub RTXT_EQ_Az_ValueChanged(sender As Object, e As EventArgs) Handles RTXT_EQ_Az.ValueChanged
        Call RTXT_aZ_Validated(sender, e)
    End Sub

    ''' <summary>
    ''' Runs on both Click and Validated, so the same write happens twice when the checkbox is
    ''' clicked and then left.
    ''' </summary>
    Private Sub CHK_EQ_Hexc_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_EQ_FromHexc.Click, CHK_EQ_FromHexc.Validated 'Seismic Pressure Id
        Dim nS As Integer, DSm As Integer = nDesignSection
        DSm = GetMyDSparent(Project3D.DesignSections, DSm)
        Try
            nS = Project3D.DesignSections(nDesignSection).StageCur
            ' Wall 0 always receives the value. Other walls get a copy only when the right wall is
            ' used and walls exist.
            Project3D.DesignSections(DSm).Staging(0).S(nS).EQ_Hexc = CHK_EQ_FromHexc.Checked
            If Project3D.DesignSections(DSm).UseRightWall And Project3D.DesignSections(DSm).GetNumberOfWalls > 0 Then
                For i = 1 To Project3D.DesignSections(DSm).GetNumberOfWalls
                    Project3D.DesignSections(DSm).Staging(i).S(nS).EQ_Hexc = Project3D.DesignSections(DSm).Staging(0).S(nS).EQ_Hexc
                Next
            End If
        Catch ex As Exception

        End Try
        MOD_DesignSections.ExamineAllLinks(DSm, Project3D.DesignSections)

        RefreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Writes the B text to EQ_B of the checked walls in the current stage, or to Stages when the
    ''' section has no walls.
    ''' </summary>
    Private Sub RTXT_EQ_B_Validated(sender As Object, e As EventArgs) Handles RTXT_EQ_B.Validated
        Dim ErrNo As Integer = -1, StageNo As Integer, nTop As Integer, DSM As Integer
        Try
            DSM = nDesignSection
            DSM = GetMyDSparent(Project3D.DesignSections, DSM)
            StageNo = Project3D.DesignSections(nDesignSection).StageCur
            nTop = 0 : nTop = CHK_UseWall.SelectedIndex : nTop = Max(nTop, 0)
            If CHK_UseWall.Items.Count > 1 Then
                If CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then nTop = 2
            End If
            If Project3D.DesignSections(DSM).GetNumberOfWalls > 0 Then

                For i = 0 To Project3D.DesignSections(DSM).GetNumberOfWalls
                    If CHK_UseWall.GetItemCheckState(i) = CheckState.Checked Then
                        ' CDbl throws on non-numeric text. The exception is swallowed, so nothing
                        ' is written and the refresh still runs.
                        Project3D.DesignSections(DSM).Staging(i).S(StageNo).EQ_B = CDbl(RTXT_EQ_B.Text)
                    End If
                Next
            Else
                Project3D.DesignSections(DSM).Stages(StageNo).EQ_B = CDbl(RTXT_EQ_B.Text)
            End If
        Catch ex As Exception

        End Try

        MOD_DesignSections.ExamineAllLinks(DSM, Project3D.DesignSections)
        RefreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' On Enter it runs Validating with fresh arguments and calls Validated only if that was not
    ''' cancelled, matching the focus-change order.
    ''' </summary>
    Private Sub RTXT_EQ_B_KeyPressed(sender As Object, e As KeyEventArgs) Handles RTXT_EQ_B.KeyDown
        Dim KeyPressed As String
        Dim NoArgs As EventArgs = Nothing
        Try
            KeyPressed = e.KeyValue.ToString
            If KeyPressed = "13" Then
                Dim CancelArgs As New System.ComponentModel.CancelEventArgs()
                Call RTXT_EQ_B_Validating(sender, CancelArgs)
                If Not CancelArgs.Cancel Then Call RTXT_EQ_B_Validated(sender, NoArgs)
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Values of 5 or more, or of 0 or less, are refused. Values above 2 or below 0.5 prompt a
    ''' reset to 0.75. Example: 3 prompts, and Yes sets the text to 0.75.
    ''' </summary>
    Private Sub RTXT_EQ_B_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles RTXT_EQ_B.Validating
        Dim dOwn As Double, MB_Result As Integer, MSg As String
        Try
            dOwn = sender.Text
            If dOwn >= 5 Then Throw New System.Exception(Lstr(5109))
            If dOwn <= 0 Then Throw New System.Exception(Lstr(5110))
            If dOwn > 2.0 Then
                MSg = Lstr(5111) + vbNewLine
                MSg += Lstr(5112) + vbNewLine
                MSg += Lstr(5113)
                MB_Result = MsgBox(MSg, MsgBoxStyle.YesNo, Lstr(5114))
                If MB_Result = vbYes Then
                    sender.text = 0.75
                End If
            End If

            If dOwn < 0.5 Then
                MSg = Lstr(5115) + vbNewLine
                MSg += Lstr(5116) + vbNewLine
                MSg += Lstr(5117)
                MB_Result = MsgBox(MSg, MsgBoxStyle.YesNo, Lstr(5118))
                If MB_Result = vbYes Then
                    sender.text = 0.75
                End If
            End If

        Catch ex As Exception
            ' Only Cancel is set here. The exception message is not displayed, unlike the seismic
            ' boxes.
            e.Cancel = True
        End Try
    End Sub
    ''' <summary>
    ''' Stores the chosen seismic method for the current stage after backing up the linked sections.
    ''' It clears the rigid-wall flag on wall 0 and copies the method to the other walls when the
    ''' right wall is used.
    ''' </summary>
    Private Sub TLST_EQMethod_Select(ByVal MethodN As Integer, SenderText As String)
        Dim nS As Integer, DSm As Integer = nDesignSection
        DSm = GetMyDSparent(Project3D.DesignSections, DSm)
        ' The backup sits outside the Try, so it is taken even if the writes below fail.
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, DSm))
        Try
            nS = Project3D.DesignSections(nDesignSection).StageCur
            Project3D.DesignSections(DSm).Staging(0).S(nS).EQ_Method = MethodN
            ' Only wall 0 has its rigid flag cleared. The loop below copies just the method.
            Project3D.DesignSections(DSm).Staging(0).S(nS).EQ_WallIsRigid = False
            ' The copy starts at index 0, which rewrites wall 0 with its own value before reaching
            ' the other walls.
            If Project3D.DesignSections(DSm).UseRightWall And Project3D.DesignSections(DSm).GetNumberOfWalls > 0 Then
                For i = 0 To Project3D.DesignSections(DSm).GetNumberOfWalls
                    Project3D.DesignSections(DSm).Staging(i).S(nS).EQ_Method = Project3D.DesignSections(DSm).Staging(0).S(nS).EQ_Method
                Next
            End If
        Catch ex As Exception

        End Try
        MOD_DesignSections.ExamineAllLinks(DSm, Project3D.DesignSections)
        RefreshViews()
        Me.Invalidate()
    End Sub

End Class
End Namespace
