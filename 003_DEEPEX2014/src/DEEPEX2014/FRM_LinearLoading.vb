' Dialog for editing one linear load along a segment: its name, end coordinates, type, force kind,
' per-stage magnitudes and an optional time-history multiplier. The constructor fills the controls
' from tempLA through Updatefrm and then blocks on ShowDialog. OK and Cancel only hide the form.
' Only when OK has set GetVals does Getfrm read the controls back into the caller's LA. A single
' load value applies to every stage, or a grid holds one row per stage, depending on
' CHK_ApplySameAllStages.
Namespace DEEPEX2014
Public Class FRM_LinearLoading
    Public GetVals As Boolean
    ''' <summary>
    ''' Working object the controls are filled from; the multiplier handlers also write their flag
    ''' and id here, while Getfrm reads only the controls.
    ''' </summary>
    Dim tempLA As New MOD_LineLoading.LinearLoad
    Dim Is3DLOAD As Boolean = False
    Friend Sub New(ByRef LA As MOD_LineLoading.LinearLoad, ByRef MyN As Integer, Optional ByVal Is3D As Boolean = False, Optional ByVal Zvisible As Boolean = False)


        ' This call is required by the designer.
        InitializeComponent()
        ' The multiplier list is filled before Updatefrm runs, so the stored multiplier id can be
        ' range-checked against it.
        updateTimeHistoriesCombo()
        ' Add any initialization after the InitializeComponent() call.
        Is3DLOAD = Is3D

        PAN_Z.Visible = Zvisible


        ' The load-type list must be filled before Updatefrm sets CBX_Type.SelectedIndex.
        UpdateLoadTypes(CBX_Type)

        LAB_Q1.Text = Project3D.GeneralInfo.UnitS
        LA.Copy(tempLA)
        ' MyN is ByRef here and in Updatefrm, so the clamp to zero there also reaches Getfrm and
        ' the caller.
        Updatefrm(tempLA, MyN)
        Me.ShowDialog()
        ' Cancel leaves GetVals False, so LA is written only after OK.
        If GetVals Then Getfrm(LA, MyN)

    End Sub
    ''' <summary>
    ''' Writes the control values into L, either as one value for every stage or as one grid row per
    ''' stage.
    ''' </summary>
    Private Sub Getfrm(ByRef L As MOD_LineLoading.LinearLoad, ByRef MyN As Integer)
        L.Name = TXT_Name.Text
        Dim i, k As Integer


        Try
            L.Load(0).q1 = CDbl(TXT_q.Text)
        Catch ex As Exception
            TXT_q.Text = "Not defined"
        End Try

        L.x1 = CDbl(TXT_X1.Text)
        L.x2 = CDbl(TXT_X2.Text)
        L.y1 = CDbl(TXT_Y1.Text)
        L.y2 = CDbl(TXT_Y2.Text)
        L.z1 = CDbl(TXT_Z1.Text)
        L.z2 = CDbl(TXT_Z2.Text)
        L.Type = CBX_Type.SelectedIndex
        L.IsSameAllStages = CHK_ApplySameAllStages.Checked
        L.ForceType = CBX_ForceType.SelectedIndex
        If L.IsSameAllStages = True Then
            L.Load(0).q2 = CDbl(TXT_q.Text)
            ' Uniform mode keeps the existing stage count and gives every stage the same start and
            ' end value.
            For k = 0 To L.Load.Count - 1
                L.Load(k).q1 = CDbl(TXT_q.Text)
                L.Load(k).q2 = CDbl(TXT_q.Text)
            Next
        Else
            ' Grid mode rebuilds the stage list, so the number of stages becomes the number of
            ' grid rows.
            L.Load.Clear()
            If DGV.Rows.Count > 0 Then
                For k = 0 To DGV.Rows.Count - 1
                    L.Load.Add(New MOD_LineLoading.StageLinearLoadParameters)
                    ' Column 0 holds 1 for an active stage; any other value counts as inactive.
                    If DGV.Item(0, k).Value = 1 Then
                        L.Load(k).IsActive = True
                    Else
                        L.Load(k).IsActive = False
                    End If
                    L.Load(k).q1 = CDbl(DGV.Item(1, k).Value)
                    L.Load(k).q2 = CDbl(DGV.Item(2, k).Value)
                Next
            End If
        End If
        ' The current stage is clamped to the last one; for example MyN = 5 with 3 stages sets the
        ' flag on stage 2. This overrides that row's column 0.
        i = Math.Min(MyN, L.Load.Count - 1)
        L.Load(i).IsActive = CHK_IsActive.Checked

        L.isDynamicExcitation = CHBX_isdynamic.Checked
        ' With no multiplier selected, the previously stored id is kept.
        If L.isDynamicExcitation AndAlso CBX_dynamicMultipliers.SelectedIndex > -1 Then
            L.excitationMultiplierId = CBX_dynamicMultipliers.SelectedIndex
        End If
    End Sub

    Private Sub UpdateLoadTypes(ByRef B As ComboBox)
        Dim i As Integer
        B.Items.Clear()
        For i = 0 To LoadType.LoadType_Describe.GetUpperBound(0)
            B.Items.Add(LoadType.LoadType_Describe(i))
        Next

    End Sub

    Private Sub Updatefrm(ByRef L As MOD_LineLoading.LinearLoad, ByRef MyN As Integer)

        Try
            If Is3DLOAD = False Then
                ' In a 2D model the load's stage list is first fitted to the current design
                ' section's stage count; any failure is ignored and the load is shown unchanged.
                L.AdjustForNumberOfStages(Project3D.DesignSections(ModMain.nDesignSection).GetNumberOfStages)
            End If
        Catch ex As Exception

        End Try

        MyN = Math.Max(MyN, 0)

        TXT_Name.Text = L.Name
        TXT_X1.Text = L.x1
        TXT_X2.Text = L.x2
        TXT_Y1.Text = L.y1
        TXT_Y2.Text = L.y2
        TXT_Z1.Text = L.z1
        TXT_Z2.Text = L.z2
        ' Setting these controls can fire their change handlers, which relabel the units and
        ' switch between the two value panels.
        CBX_Type.SelectedIndex = L.Type
        CHK_ApplySameAllStages.Checked = L.IsSameAllStages
        GRB_F2.Visible = Not CHK_ApplySameAllStages.Checked
        GRB_F1.Visible = CHK_ApplySameAllStages.Checked
        CHK_IsActive.Checked = L.IsActive(MyN)
        CBX_ForceType.SelectedIndex = L.ForceType
        If CHK_ApplySameAllStages.Checked = True Then
            Try
                TXT_q.Text = L.Load(0).q1
            Catch ex As Exception
                TXT_q.Text = "Not defined"
            End Try
        End If
        If L.Load.Count > 0 Then
            UpdateGrid(L, DGV)
        End If
        ' Checking the box fires its handler, which may open the time-history editor when no
        ' multipliers exist yet.
        If (L.isDynamicExcitation) Then
            CHBX_isdynamic.Checked = True
            ' An id outside the current list is not selected.
            If L.excitationMultiplierId < CBX_dynamicMultipliers.Items.Count Then
                CBX_dynamicMultipliers.SelectedIndex = L.excitationMultiplierId
            End If
        Else

            ' Even for a static load the first multiplier is selected, and the selection handler
            ' then stores id 0 in tempLA.
            If CBX_dynamicMultipliers.Items.Count > 0 Then
                CBX_dynamicMultipliers.SelectedIndex = 0
            End If
        End If
    End Sub


    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' Only the single-value box is checked here; grid cells are converted in Getfrm.
        If CHK_ApplySameAllStages.Checked AndAlso Not IsNumeric(TXT_q.Text) Then
            MsgBox("The load value must be a number.", MsgBoxStyle.Critical)
            TXT_q.Focus()
            Return
        End If
        GetVals = True
        Hide()
    End Sub


    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Hide()
    End Sub

    Private Sub CHK_ApplySameAllStages_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ApplySameAllStages.CheckedChanged
        GRB_F2.Visible = Not CHK_ApplySameAllStages.Checked
        GRB_F1.Visible = CHK_ApplySameAllStages.Checked
    End Sub
    ''' <summary>
    ''' Rebuilds the grid with one row per stage: active flag as 1 or 0, then the start and end
    ''' values.
    ''' </summary>
    Private Sub UpdateGrid(ByRef L As MOD_LineLoading.LinearLoad, ByRef D As DataGridView)
        D.Rows.Clear()
        If L.Load.Count > 0 Then
            For i As Integer = 0 To L.Load.Count - 1
                D.Rows.Add()
                If L.IsActive(i) = True Then
                    D(0, i).Value = 1
                Else
                    D(0, i).Value = 0
                End If
                D(1, i).Value = L.Load(i).q1
                D(2, i).Value = L.Load(i).q2
                If Not Is3DLOAD Then
                    ' In 2D mode rows are labelled with stage names while the index does not
                    ' exceed the design section's stage count.
                    If Not i > Project3D.DesignSections(ModMain.nDesignSection).GetNumberOfStages Then
                        D.Rows(i).HeaderCell.Value = Project3D.DesignSections(ModMain.nDesignSection).Stages(i).Name
                    End If

                End If
            Next
        End If

    End Sub

    Private Sub CBX_ForceType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ForceType.SelectedIndexChanged
        ' Indices 0 to 2 are shown as force per length and any higher index as moment per length;
        ' for example index 3 shows UnitM + "/" + UnitL.
        If (CBX_ForceType.SelectedIndex < 3) Then
            LAB_Q1.Text = Project3D.GeneralInfo.UnitF + "/" + Project3D.GeneralInfo.UnitL
        Else
            LAB_Q1.Text = Project3D.GeneralInfo.UnitM + "/" + Project3D.GeneralInfo.UnitL
        End If
    End Sub

    Private Sub CHBX_isdynamic_CheckedChanged(sender As Object, e As EventArgs) Handles CHBX_isdynamic.CheckedChanged
        If CHBX_isdynamic.Checked = True Then
            ' With no multipliers defined, the editor is opened. If the user still defines none,
            ' unchecking the box re-enters this handler through the hide branch.
            If Project3D.TimeHistoryMultipliers.Count = 0 Then
                MsgBox("No time history multipliers have been defined. Define a new time history multiplier.", MsgBoxStyle.Critical)
                Dim form = New FRM_timeHistories("Multiplier", 0)
                form.ShowDialog()
                form.Dispose()
                If Project3D.TimeHistoryMultipliers.Count = 0 Then
                    CHBX_isdynamic.Checked = False
                    Return
                End If
                updateTimeHistoriesCombo()
                ' After the refresh, the first multiplier is selected so that the load refers to
                ' an existing one.
                If CBX_dynamicMultipliers.SelectedIndex = -1 Then
                    CBX_dynamicMultipliers.SelectedIndex = 0
                End If
            End If
            tempLA.isDynamicExcitation = True
            LBL_dyn.Visible = True
            CBX_dynamicMultipliers.Visible = True
            BTN_editTimeHistory.Visible = True
        Else
            tempLA.isDynamicExcitation = False
            LBL_dyn.Visible = False
            CBX_dynamicMultipliers.Visible = False
            BTN_editTimeHistory.Visible = False
        End If
    End Sub

    Private Sub BTN_editTimeHistory_Click(sender As Object, e As EventArgs) Handles BTN_editTimeHistory.Click
        Dim form = New FRM_timeHistories("Load time histories", 0)
        form.ShowDialog()
        form.Dispose()
        ' Rebuilding the list clears the selection; the selection handler ignores -1, so tempLA
        ' keeps its earlier id.
        updateTimeHistoriesCombo()
    End Sub


    ''' <summary>
    ''' Combo positions match list positions in TimeHistoryMultipliers, so a SelectedIndex serves
    ''' directly as the multiplier id.
    ''' </summary>
    Public Sub updateTimeHistoriesCombo()
        CBX_dynamicMultipliers.Items.Clear()
        For i = 0 To Project3D.TimeHistoryMultipliers.Count - 1
            CBX_dynamicMultipliers.Items.Add(Project3D.TimeHistoryMultipliers.Item(i).name)
        Next
    End Sub

    Private Sub CBX_dynamicMultipliers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_dynamicMultipliers.SelectedIndexChanged
        ' Index -1, as after the list is cleared, is ignored.
        If CBX_dynamicMultipliers.SelectedIndex > -1 Then
            tempLA.excitationMultiplierId = CBX_dynamicMultipliers.SelectedIndex
        End If
    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click

    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TXT_Z2.TextChanged

    End Sub
End Class
End Namespace
