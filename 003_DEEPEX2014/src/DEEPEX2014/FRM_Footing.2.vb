' Validates the footing dialog's text boxes, fills its controls from a Footing for one stage, and
' lists and plots lateral push results. Each Validating handler runs a shared check,
' ValidatePositiveNumber or ValidateNumber, and then any field-specific range test. Any exception
' along the way cancels the focus change and shows its message through ErrorProvider1, and the
' matching Validated handler clears that message. UpdateMyForm copies the footing's values into
' the controls and then hands off to the shape and grid helpers. The OK button sets GetVals,
' refreshes the design sections and hides the form, while Cancel only hides it.
Imports System.ComponentModel
Namespace DEEPEX2014
Partial Friend Class FRM_Footing
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Throws a message-bearing exception for empty, non-numeric or negative text, and zero passes.
    ''' The sender is used late-bound, so whatever is passed must expose a Text property.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)

        If sender.Text.Length = 0 Then Throw New Exception("This is a required field")
        Dim x As Long, Str As String, Tst As Boolean
        Str = sender.Text

        Tst = IsNumeric(Str)
        If Tst = False Then Throw New Exception("Enter a numeric value")
        If Tst Then
            ' CLng rounds, so the sign is checked on the unrounded value. Numeric text beyond the Long
            ' range throws, and the caller shows that message.
            x = CLng(sender.Text)
            If CDbl(Str) < 0 Then Throw New Exception("Enter a positive value")
        End If

    End Sub
    ''' <summary>
    ''' Unlike ValidatePositiveNumber, blank text is replaced by "0" and accepted, and negative
    ''' numbers pass. Only non-numeric text throws.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)

        If sender.Text.Length = 0 Then
            sender.Text = "0"
            Exit Sub
        Else
            Dim Str As String, Tst As Boolean
            Str = sender.Text
            Tst = IsNumeric(Str)
            If Tst = False Then Throw New Exception("Enter a numeric value")
        End If


    End Sub

    ''' <summary>
    ''' Validated fires only when Validating was not cancelled, so clearing the error here removes a
    ''' message left by an earlier failed attempt.
    ''' </summary>
    Private Sub TXT_X_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_X.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub
    Private Sub TXT_X_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_X.Validating
        Try


            ValidateNumber(sender)

            ' ValidateNumber has already confirmed the text is numeric, or turned a blank into
            ' "0", so this conversion gets parseable text.
            Dim MYx As Double = CType(sender.Text, Double)
            If TXT_X.Enabled Then
                If MYx < MyXmin Or MYx > MyXmax Then
                End If
            End If
        Catch ex As Exception
            ' Cancelling keeps focus in the box until the value is corrected, and the message
            ' appears beside the control.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
    Private Sub TXT_Y_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Y.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub
    Private Sub TXT_Y_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Y.Validating
        Try


            ValidateNumber(sender)

            Dim MYy As Double = CType(sender.Text, Double)

            MYy = MYy
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_Z_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Z.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub
    Private Sub TXT_Z_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Z.Validating
        Try


            ValidateNumber(sender)

            Dim MYz As Double = CType(sender.Text, Double)
            If TXT_Z.Enabled Then
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_Pr1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pr1.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub

    ''' <summary>
    ''' Stage numbers are rounded to whole numbers and must lie between 0 and the upper bound
    ''' described below.
    ''' </summary>
    Private Sub TXT_Pr1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr1.Validating
        Try

            ValidatePositiveNumber(sender)

            ' CType to Integer rounds to the nearest whole number, and the result is written back
            ' so the box shows the stored stage. For example, "2.6" becomes "3".
            Dim MyPr As Integer = CType(sender.Text, Integer)
            sender.text = MyPR
            Dim MesStr As String
            ' If the Pr2 box holds empty or non-numeric text, this conversion throws, and the
            ' caught message is shown on the Pr1 box instead.
            Dim MyPR2 As Integer = CInt(TXT_Pr2.Text)
            ' The upper stage bound is the smaller of the Pr2 box and nStages. Example: Pr2 = 3 and
            ' nStages = 5 accept stages 0 to 3.
            MyPR2 = Math.Min(MyPR2, nStages)
            Dim MyPR1 As Integer
            MyPR1 = 0


            If MyPR < MyPR1 Or MyPR > MyPR2 Then
                MesStr = "Enter a stage between " & MyPR1 & " and " & MyPR2
                Throw New Exception(MesStr)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_Pr2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pr2.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub

    ''' <summary>
    ''' Pr2 must fall between Pr1 and nStages, so the two stage boxes bound each other.
    ''' </summary>
    Private Sub TXT_Pr2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr2.Validating
        Try

            ValidatePositiveNumber(sender)

            Dim MyPr As Integer = CType(sender.Text, Integer)
            sender.text = MyPR
            Dim MesStr As String
            Dim MyPR2 As Integer = nStages
            Dim MyPR1 As Integer
            ' A negative Pr1 is treated as 0. Example: Pr1 = 2 and nStages = 5 accept Pr2 values 2
            ' to 5.
            MyPR1 = Math.Max(0, CInt(TXT_Pr1.Text))

            If MyPR < MyPR1 Or MyPR > MyPR2 Then
                MesStr = "Enter a stage between " & MyPR1 & " and " & MyPR2
                Throw New Exception(MesStr)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
    Private Sub TXT_P_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_P.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub
    Private Sub TXT_P_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_P.Validating
        Try


            ValidateNumber(sender)

            Dim MYp As Double = CType(sender.Text, Double)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' One handler serves the four dimension boxes listed in its Handles clause.
    ''' </summary>
    Private Sub TXT_Bx_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Bx.Validated, TXT_By.Validated, TXT_L.Validated, TXT_T.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub
    ''' <summary>
    ''' Bx, By, L and T must be non-negative numbers, and zero is accepted.
    ''' </summary>
    Private Sub TXT_Bx_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Bx.Validating, TXT_By.Validating, TXT_L.Validating, TXT_T.Validating
        Try


            ValidatePositiveNumber(sender)

            Dim MYz As Double = CType(sender.Text, Double)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_Dx_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_DX.Validated, TXT_Dyw.Validated, TXT_DY.Validated

        ErrorProvider1.SetError(sender, "")
        Dim str As String = sender.text
    End Sub
    ''' <summary>
    ''' Mesh increments are checked against unit-dependent bounds: 0.1 to 1.0 ft when UnitSystem is
    ''' 1, otherwise 0.05 to 0.25 m.
    ''' </summary>
    Private Sub TXT_Dx_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_DX.Validating, TXT_Dyw.Validating, TXT_DY.Validating
        Try


            ValidatePositiveNumber(sender)

            ' MYz keeps the typed value even if a prompt below replaces the text, so both range
            ' checks use what the user entered.
            Dim MYz As Double = CType(sender.Text, Double)
            Dim IncMin As Double, IncMax As Double, Units As String, IncOptimal As Double
            If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem = 1 Then
                IncMin = 0.1
                IncMax = 1.0
                Units = "ft"
            Else
                IncMin = 0.05
                Units = "m"
                IncMax = 0.25
            End If
            Dim MesStr As String, Mb As Integer
            ' Below the minimum, Yes writes the minimum into the box, and No throws, which cancels
            ' validation. Example in metric: 0.02 prompts, and Yes sets 0.05.
            If MYz < IncMin Then
                MesStr = "The minimum division increment must be greater than " & IncMin & " " & Units
                MesStr = MesStr & "Do you want to use " & IncMin & " " & Units & "?"
                Mb = MsgBox(MesStr, MsgBoxStyle.YesNo, "DEEP Warning:")
                If Mb = MsgBoxResult.Yes Then
                    sender.text = IncMin
                Else
                    Throw New Exception(MesStr)
                End If

            End If
            ' Above the maximum is only a recommendation. Yes replaces the value, and No keeps the
            ' larger value without raising an error.
            If MYz > IncMax Then
                MesStr = "The recommended maximum division increment is " & IncMax & " " & Units
                MesStr = MesStr & "Do you want to use " & IncMax & " " & Units & "?"
                Mb = MsgBox(MesStr, MsgBoxStyle.YesNo, "DEEP: Warning")
                If Mb = MsgBoxResult.Yes Then
                    sender.Text = IncMax
                End If
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_nMin_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Nmin.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub
    Private Sub TXT_nMin_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Nmin.Validating
        Try


            ValidatePositiveNumber(sender)

            ' The interval count is rounded and written back, then it must be at least 2. Example:
            ' "1.4" rounds to 1 and is rejected, while "1.6" rounds to 2 and passes.
            Dim MyPr As Integer = CType(sender.Text, Integer)
            sender.text = MyPR
            Dim MesStr As String
            Dim MyNMin As Integer = 2
            If MyPR < MyNMin Then
                MesStr = "Please use min. number of intervals " & MyNMin
                Throw New Exception(MesStr)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_THETA_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Theta.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub

    ''' <summary>
    ''' Theta goes through ValidateNumber, so a blank becomes 0 and negatives are allowed.
    ''' </summary>
    Private Sub TXT_THETA_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Theta.Validating
        Try


            ValidateNumber(sender)

            ' The angle is rounded to whole degrees before the inclusive -90 to 90 test, so
            ' "-90.4" becomes -90 and is accepted.
            Dim MyPr As Integer = CType(sender.Text, Integer)
            sender.text = MyPR
            Dim MesStr As String
            Dim MyTHETA_MIN As Integer = -90
            Dim MyTHETA_MAX As Integer = 90
            If MyPR < MyTHETA_MIN Or MyPR > MyTHETA_MAX Then
                MesStr = "Please use angle between -90 and 90 degrees"
                Throw New Exception(MesStr)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the project's length, force and moment unit strings into the unit labels beside the
    ''' inputs.
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal n As Integer)
        Dim UnitL As String = MOD_3D_Project.Project3D.GeneralInfo.UnitL
        Dim UnitF As String = MOD_3D_Project.Project3D.GeneralInfo.UnitF
        LAB_L1.Text = UnitL
        LAB_L2.Text = UnitL
        LAB_L3.Text = UnitL
        LAB_L4.Text = UnitL
        LAB_L5.Text = UnitL
        LAB_L6.Text = UnitL
        LAB_L7.Text = UnitL
        LAB_L8.Text = UnitL
        LAB_L9.Text = UnitL
        LAB_L10.Text = UnitL
        LAB_L12.Text = UnitL
        LAB_L13.Text = UnitL
        LAB_L19.Text = UnitL
        LAB_L21.Text = UnitL
        LAB_L22.Text = UnitL
        LAB_F1.Text = UnitF
        LAB_F2.Text = UnitF
        LAB_F3.Text = UnitF
        LAB_M1.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitM
        LAB_M2.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitM
        LAB_M4.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitM

        ' The unit suffix is appended to the existing header text, so each call adds another
        ' "(unit)".
        COL_Embed.HeaderText = COL_Embed.HeaderText & "(" & MOD_3D_Project.Project3D.GeneralInfo.UnitD & ")"


    End Sub
    ''' <summary>
    ''' MyN indexes the per-stage arrays (loads, moments, torsion, IsActive, AverageLoad,
    ''' TreatAsPointLoad), and the other values do not depend on the stage.
    ''' </summary>
    Private Sub UpdateMyForm(ByVal F As Footing, ByVal MyN As Integer)


        ' The stored material indices are capped at the upper bound of the project arrays and
        ' written back to F before the combo boxes use them further down.
        F.RebarMatIndex = Math.Min(F.RebarMatIndex, Project3D.RebarSteel.GetUpperBound(0))
        F.ConcMatIndex = Math.Min(F.ConcMatIndex, Project3D.Concrete.GetUpperBound(0))


        ' Any exception while reading Name leaves a single space in the box.
        Try
            TXT_Name.Text = F.Name
        Catch ex As Exception
            TXT_Name.Text = " "
        End Try
        TXT_X.Text = F.x
        TXT_Y.Text = F.y
        TXT_Z.Text = F.z(0)
        TXT_P.Text = F.P(MyN)
        TXT_Fx.Text = F.Vx(MyN)
        TXT_Fy.Text = F.Vy(MyN)

        TXT_T.Text = F.T
        TXT_L.Text = F.L
        TXT_Bx.Text = F.Bx
        TXT_By.Text = F.By
        TXT_Radius.Text = F.r
        TXT_Chamfer.Text = F.chamfer

        TXT_DX.Text = F.Dx
        TXT_DY.Text = F.Dy
        TXT_Dyw.Text = F.Dyw
        TXT_Nmin.Text = F.nMin


        CHK_Active.Checked = F.IsActive(MyN)
        ' A stored equation index beyond the list selects the last item.
        CBX_ElasticityEQ.SelectedIndex = Math.Min(F.ElasticityEquation, CBX_ElasticityEQ.Items.Count - 1)


        TXT_PercentLatPileCap.Text = F.PileCapLatLoadSharePercent

        TXT_Mxx.Text = F.Mx(MyN)
        TXT_Myy.Text = F.Myy(MyN)
        TXT_Torsion.Text = F.Torsion(MyN)
        CHK_TreatAsPileRaft.Checked = F.TreatAsPileRaft
        CHK_IgnorePileCapWeight.Checked = F.IgnorePileCapWeight
        CHK_rigidPerimeter.Checked = F.RigidPerimeterConnection
        CBX_MaterialType.SelectedIndex = F.MaterialType
        F.SteelMatIndex = Math.Min(F.SteelMatIndex, Project3D.Steel.GetUpperBound(0))
        CBX_STEEL_MATERIAL.SelectedIndex = F.SteelMatIndex

        ' This mirrors CHK_Surface_CheckedChanged: a surface footing has no editable Z.
        If F.IsSurface Then
            TXT_Z.Enabled = False
            CHK_Surface.Checked = True
        Else
            TXT_Z.Enabled = True
            CHK_Surface.Checked = False
        End If

        ' Dyw is editable only when loads are averaged in this stage.
        If F.AverageLoad(MyN) Then
            TXT_Dyw.Enabled = True
            CHK_Average_Load.Checked = True
        Else
            TXT_Dyw.Enabled = False
            CHK_Average_Load.Checked = False
        End If

        ' A point-load footing disables the mesh inputs DX, DY and Nmin, because they apply only
        ' to a meshed footing.
        If F.TreatAsPointLoad(MyN) Then
            TXT_DX.Enabled = False
            TXT_DY.Enabled = False
            TXT_Nmin.Enabled = False
            CHK_Treat_As_PointLoad.Checked = True
        Else
            TXT_DX.Enabled = True
            TXT_DY.Enabled = True
            TXT_Nmin.Enabled = True
            CHK_Treat_As_PointLoad.Checked = False
        End If
        ' Pr2 is filled from the current design section's stage count, not from F.
        TXT_Pr2.Text = Project3D.DesignSections(nSectionCur).GetNumberOfStages()

        TXT_Theta.Text = F.THETA
        CHK_PilesAreFixed.Checked = F.PilesAreFixed


        ' Each Shape code presses its toggle and copies the toggle's caption into the split
        ' button. Codes outside 0 to 5 leave both as they were.
        Select Case F.Shape
            Case 0
                TOG_SHAPE_RECT.Pressed = True
                SPLT_SHAPE.Text = TOG_SHAPE_RECT.Text
            Case 1
                TOG_SHAPE_CIRC.Pressed = True
                SPLT_SHAPE.Text = TOG_SHAPE_CIRC.Text
            Case 2
                TOG_SHAPE_TRIG.Pressed = True
                SPLT_SHAPE.Text = TOG_SHAPE_TRIG.Text
            Case 3
                TOG_SHAPE_HEX.Pressed = True
                SPLT_SHAPE.Text = TOG_SHAPE_HEX.Text
            Case 4
                TOG_SHAPE_OCT.Pressed = True
                SPLT_SHAPE.Text = TOG_SHAPE_OCT.Text
            Case 5
                TOG_SHAPE_USER.Pressed = True
                SPLT_SHAPE.Text = TOG_SHAPE_USER.Text
        End Select

        UpdateMyDims(F.Shape)
        UpdatePileGrid(F, DGV_PILES)
        UpdateLoadGroupGrid(F, DGV_LoadGroups)
        UpdateAreaLoadGroupGrid(F, DGV_AreaLoads)
        UpdateShapeImg(F.Shape)
        ' Group modes are stored one lower than the combo index. For example, mode -1 selects item
        ' 0.
        CBX_AxialPfactors.SelectedIndex = F.VerticalGroupMode + 1
        CBX_LateralPY.SelectedIndex = F.LateralGroupMode + 1
        CBX_ConcreteMat.SelectedIndex = F.ConcMatIndex
        CBX_LoadingType.SelectedIndex = F.LoadingMode

        CBX_PileRaftPileMethods.SelectedIndex = F.PileRaftPileMethod
        CBX_PileRaftSoilSpringMethod.SelectedIndex = F.PileRaftSoilSpringMethod
        CBX_lateralResMethod.SelectedIndex = F.PileRaftLateralResMethod

        UpdateLinearLoadGroupGrid(F, DGV_LinearLoads)
        UpdateSpringsGrid(F, DGV_slabsprings)

        CBX_RebarMat.SelectedIndex = F.RebarMatIndex
        CHK_TreatAsSlab.Checked = F.TreatAsSlab
        ' The pile-cap design tab is only ever disabled here, never re-enabled.
        If EnablePileCapDesign = False Then TabPage4.Enabled = False
        TXT_SideWall_H.Text = F.Hwalls
        TXT_SideWall_T.Text = F.Twalls
        CHK_SideWalls.Checked = F.UseSideWalls

    End Sub

    ''' <summary>
    ''' Fills the grid with (Upush, Spush) rows and adds a black curve labelled with the stage to
    ''' the picker. Nothing happens when LatR is Nothing, and any exception is swallowed, which can
    ''' leave the grid partly filled.
    ''' </summary>
    Public Sub UpdateCorrelationControlPYlateral(ByRef LatR As PileCapMeshResults, ByRef CVP_PY As correlationControl.CorrelationValuePicker, ByRef MyN As Integer, ByRef dgvLAT As DataGridView)
        Try

            If LatR IsNot Nothing Then
                dgvLAT.Rows.Clear()
                ' With empty lists, nPU is -1, the arrays have no elements, the loop is skipped,
                ' and an empty curve is still added.
                Dim nPU As Integer = LatR.Spush.Count - 1
                Dim SpushArr(nPU) As Double
                Dim UpushArr(nPU) As Double
                Dim GraphCurvePU As correlationControl.GraphCurve
                For I As Integer = 0 To nPU
                    SpushArr(I) = LatR.Spush.Item(I)
                    UpushArr(I) = LatR.Upush.Item(I)
                    dgvLAT.Rows.Add(LatR.Upush.Item(I), LatR.Spush.Item(I))
                Next
                GraphCurvePU = New correlationControl.GraphCurve("P-Dx (stage " & MyN & ")", Color.Black, UpushArr, SpushArr)
                CVP_PY.addCurve(GraphCurvePU, True)
                CVP_PY.showPanel(False)
            End If
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Same steps as the PileCapMeshResults overload, applied to the Spush and Upush lists of
    ''' PileCapResults3D.
    ''' </summary>
    Public Sub UpdateCorrelationControlPYlateral(ByRef LatR As PileCapResults3D, ByRef CVP_PY As correlationControl.CorrelationValuePicker, ByRef MyN As Integer, ByRef dgvLAT As DataGridView)
        Try

            If LatR IsNot Nothing Then
                dgvLAT.Rows.Clear()
                Dim nPU As Integer = LatR.Spush.Count - 1
                Dim SpushArr(nPU) As Double
                Dim UpushArr(nPU) As Double
                Dim GraphCurvePU As correlationControl.GraphCurve
                For I As Integer = 0 To nPU
                    SpushArr(I) = LatR.Spush.Item(I)
                    UpushArr(I) = LatR.Upush.Item(I)
                    dgvLAT.Rows.Add(LatR.Upush.Item(I), LatR.Spush.Item(I))
                Next
                GraphCurvePU = New correlationControl.GraphCurve("P-Dx (stage " & MyN & ")", Color.Black, UpushArr, SpushArr)
                CVP_PY.addCurve(GraphCurvePU, True)
                CVP_PY.showPanel(False)
            End If
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Shapes 1, 3 and 4 show the radius panel, 0 shows the rectangle panel, 2 shows the rectangle
    ''' and chamfer panels, and 5 shows the user panel. Any other value hides all four, because
    ''' every flag starts False.
    ''' </summary>
    Private Sub UpdateMyDims(ByRef MyShape As Integer)
        Dim RectFlag As Boolean, RadFlag As Boolean
        Dim ChamferFlag As Boolean, USERFLAG As Boolean
        Select Case MyShape
            Case 1
                RadFlag = True
            Case 3
                RadFlag = True
            Case 4
                RadFlag = True
            Case 0
                RectFlag = True
            Case 2
                RectFlag = True
                ChamferFlag = True
            Case 5
                USERFLAG = True
        End Select
        PAN_DIM_RECT.Visible = RectFlag
        PAN_DIM_RAD.Visible = RadFlag
        PAN_DIM_USER.Visible = USERFLAG
        PAN_DIM_CHAMFER.Visible = ChamferFlag
    End Sub

    ''' <summary>
    ''' Keeps the Z box editable only for a footing that is not at the surface.
    ''' </summary>
    Private Sub CHK_Surface_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Surface.CheckedChanged

        If CHK_Surface.Checked Then
            TXT_Z.Enabled = False
        Else
            TXT_Z.Enabled = True
        End If


    End Sub
    ''' <summary>
    ''' GetVals = True tells the caller OK was pressed. The section bitmaps are rebuilt and all
    ''' design sections reset before the form hides, and hiding keeps the instance and its values.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        With MOD_3D_Project.Project3D
            MOD_DesignSections.UpdateBitmapsNow(.DesignSections, True, 0)
            .ResetALLDesignSections()
        End With
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Cancel only hides the form and leaves GetVals as it was.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

End Class
End Namespace
