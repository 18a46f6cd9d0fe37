' Shows a modal dialog for editing the flood-analysis settings of a design section's stages, and
' writes them back once the user confirms. The constructor fills the combos, loads one wall and
' stage's settings into the controls, then blocks in ShowDialog. The OK button sets GetVals and
' hides the form, which hands control back to the constructor. On confirmation, GetForm copies
' every control into the selected walls and stage range, a second loop copies location type and
' risk category to every wall, and the section then recomputes flood water elevations.
Imports DEEPEX2014.MOD_FloodLoads
Namespace DEEPEX2014
Public Class FRM_FloodAnalysisSettings


    ''' <summary>
    ''' Set only by the OK button and read by the constructor after ShowDialog returns, so
    ''' cancelling or closing the form leaves the section unchanged.
    ''' </summary>
    Public GetVals As Boolean

    ''' <summary>
    ''' Windex and iST pick the wall and stage whose settings fill the form first; the whole edit,
    ''' including the write-back, runs inside this constructor, so creating the form is what shows
    ''' it.
    ''' </summary>
    Friend Sub New(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer, ByRef iST As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        UpdateUnits(DS.ProjectInfo)

        ' The stage lists come from wall 0 only, so a stage index picked here is used as the index
        ' into every wall's stage list.
        MOD_Stages.UpdateStageListComboBox(DS.Staging(0).S, Me.CBX_ApplyStage)
        MOD_Stages.UpdateStageListComboBox(DS.Staging(0).S, Me.CBX_Stage1)
        MOD_Stages.UpdateStageListComboBox(DS.Staging(0).S, Me.CBX_Stage2)

        If DS.GetNumberOfWalls > 0 Then
            Me.CBX_ApplyToWalls.Enabled = True
        End If

        ' Setting SelectedIndex here fires the SelectedIndexChanged handlers below, so panel
        ' visibility matches the loaded settings before the form appears.
        UpdateFRM(DS.Staging(Windex).S(iST).FloodSettings)


        ' Item 0 stands for all walls and item k+1 for wall k; with GetNumberOfWalls = 1 the list
        ' is all walls, Wall 0, Wall 1, and Windex 1 selects index 2.
        CBX_ApplyToWalls.Items.Add("Apply same settings on all walls")
        For I = 0 To DS.GetNumberOfWalls
            CBX_ApplyToWalls.Items.Add("Wall " & I)
        Next
        CBX_ApplyToWalls.SelectedIndex = (Windex + 1)
        CBX_ApplyStage.SelectedIndex = iST

        RB_Apply_ToStage.Checked = True

        Me.ShowDialog()
        If GetVals = True Then
            ' Subtracting one removes the offset of the all-walls item, so choosing that item
            ' passes -1, which GetForm treats as every wall.
            GetForm(DS, CBX_ApplyToWalls.SelectedIndex - 1)

            'APPLY TO ALL WALLS
            For iW = 0 To DS.GetNumberOfWalls

                Dim iST1 As Integer = 0
                ' If neither stage radio button is checked, the range runs from 0 to
                ' GetNumberOfStages.
                Dim iST2 As Integer = DS.GetNumberOfStages

                If RB_Apply_ToStage.Checked = True Then
                    iST1 = CBX_ApplyStage.SelectedIndex
                    iST2 = iST1
                End If
                If RB_Apply_FromStageToStage.Checked = True Then
                    iST1 = CBX_Stage1.SelectedIndex
                    iST2 = CBX_Stage2.SelectedIndex
                End If


                For ist = iST1 To iST2
                    ' Only location type and risk category are copied here, and they go to every
                    ' wall whatever wall was chosen, so these two values stay the same across
                    ' walls for the affected stages.
                    GetFRMbase(DS.Staging(iW).S(ist).FloodSettings)
                Next

            Next

            ' Runs after all settings are written, so the elevations are computed from the new
            ' values.
            DS.SetWaterElevationsForFloods()

        End If

    End Sub

    ''' <summary>
    ''' Labels get the project's force and length units, plus the derived force per length and
    ''' length per second units.
    ''' </summary>
    Private Sub UpdateUnits(ByRef MyI As MODprojectInfo.ProjectInformation)
        Me.LAB_F1.Text = MyI.UnitF
        Me.LAB_L1.Text = MyI.UnitL
        Me.LAB_L2.Text = MyI.UnitL
        Me.LAB_L3.Text = MyI.UnitL
        Me.LAB_L4.Text = MyI.UnitL
        Me.LAB_L5.Text = MyI.UnitL
        Me.LAB_FL1.Text = MyI.UnitF & "/" & MyI.UnitL
        Me.LAB_V1.Text = MyI.UnitL & "/sec"
        Me.LAB_L8.Text = MyI.UnitL
    End Sub

    ''' <summary>
    ''' Copies the stored settings into the controls; GetFRM reverses each assignment, so a field
    ''' added to one must also be added to the other.
    ''' </summary>
    Private Sub UpdateFRM(ByRef o As FloodAnalysisSettings)

        CBX_CalcMode.SelectedIndex = o.CalculationMode
        CBX_CMRI_MODE.SelectedIndex = o.CMRI_MODE
        CBX_DebrisDamningClosure.SelectedIndex = o.DebrisDamningClosureMode
        CBX_DebrisDamningHeightMode.SelectedIndex = o.DebrisDamningHeightMode
        CBX_DebrisImpactMode.SelectedIndex = o.DebrisImpactMode
        CBX_DragCoefficientMode.SelectedIndex = o.DragCoefficientMode
        CBX_LocationType.SelectedIndex = o.LocationType
        CBX_RiskCategory.SelectedIndex = o.RiskCategory
        CBX_WALL_SIDE.SelectedIndex = o.WallSideMode
        CBX_WaterVelocityDistribution.SelectedIndex = o.WaterVelocityDistribution

        TXT_CcxUser.Text = o.Ccx_User
        TXT_Cd.Text = o.Cd
        TXT_CMRI.Text = o.CMRI
        TXT_DSLR.Text = o.DSLR
        TXT_ke.Text = o.Ke_debris
        TXT_SWEL100.Text = o.SWEL100
        TXT_VbasePercent.Text = o.VbasePercent
        TXT_Vuser.Text = o.Vuser
        TXT_Wdebris.Text = o.Wdebris
        TXT_Zdatum.Text = o.Zdatum
        TXT_DebrisHeightUser.Text = o.DebrisHeightUser
        TXT_HoverToApply.Text = o.HoverGWTtoApply

        CBX_WaterELMODE.SelectedIndex = o.WaterElevationMode
        CBX_ASCE_LOADTYPE.SelectedIndex = o.DebrisASCETYPE
        TXT_DebrisImpactWidth.Text = o.DebrisDistributionWidth
        Me.CBX_DebrisImpactDistribution.SelectedIndex = o.DebrisImpactDistribution

    End Sub

    Private Sub CBX_CalcMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_CalcMode.SelectedIndexChanged

        Dim ShowVuser As Boolean = False
        Dim Showasce7 As Boolean = False
        ' Index 0 turns the methods group off, 1 enables it and shows the ASCE 7 group, 2 enables
        ' it and shows the user velocity panel; any other index keeps GRB_METHODS as it was and
        ' hides both panels.
        Select Case CBX_CalcMode.SelectedIndex
            Case 0
                GRB_METHODS.Enabled = False
            Case 1
                GRB_METHODS.Enabled = True
                Showasce7 = True
            Case 2
                GRB_METHODS.Enabled = True
                ShowVuser = True
        End Select

        ' The low method panel follows the group's enabled state and is hidden whenever the
        ' methods are disabled.
        PAN_LOW_METHOD.Visible = GRB_METHODS.Enabled

        PAN_VUSER.Visible = ShowVuser
        GRB_ASCE7.Visible = Showasce7

    End Sub

    Private Sub CBX_WaterVelocityDistribution_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_WaterVelocityDistribution.SelectedIndexChanged

        ' The base velocity percentage is requested only when the distribution index is 2.
        PAN_VPERCENT_BASE.Visible = (Me.CBX_WaterVelocityDistribution.SelectedIndex = 2)

    End Sub

    Private Sub CBX_CMRI_MODE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_CMRI_MODE.SelectedIndexChanged

        ' Index 0 is the only mode that shows the CMRI entry panel.
        If Me.CBX_CMRI_MODE.SelectedIndex = 0 Then
            Me.PAN_CMRI.Visible = True
        Else
            Me.PAN_CMRI.Visible = False
        End If

    End Sub

    Private Sub CBX_DragCoefficientMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_DragCoefficientMode.SelectedIndexChanged

        If Me.CBX_DragCoefficientMode.SelectedIndex = 0 Then
            Me.PAN_Cd.Visible = True
        Else
            Me.PAN_Cd.Visible = False
        End If

    End Sub

    Private Sub CBX_DebrisImpactMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_DebrisImpactMode.SelectedIndexChanged
        ' Index 0 hides all debris inputs; otherwise index 3 adds the user panel, index 2 adds the
        ' ASCE load type panel, and index 1 shows neither.
        If Me.CBX_DebrisImpactMode.SelectedIndex = 0 Then
            PAN_DEBRIS.Visible = False
        Else
            PAN_DEBRIS.Visible = True
            If Me.CBX_DebrisImpactMode.SelectedIndex = 3 Then
                PAN_DEBRIS_USER.Visible = True
            Else
                PAN_DEBRIS_USER.Visible = False
            End If
            If Me.CBX_DebrisImpactMode.SelectedIndex = 2 Then
                PAN_ASCE_LOADTYPE.Visible = True
            Else
                PAN_ASCE_LOADTYPE.Visible = False
            End If

        End If

    End Sub

    Private Sub CBX_DebrisDamningClosure_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_DebrisDamningClosure.SelectedIndexChanged
        Dim ShowUserDefined As Boolean = True
        Select Case Me.CBX_DebrisDamningClosure.SelectedIndex
            Case 0 ' no damning cloure
                ShowUserDefined = False
                Me.PAN_DAMNING.Visible = False
            Case 2 'user defined closure
                ShowUserDefined = True
                Me.PAN_DAMNING.Visible = True
            Case Else ' ASCE 7-22
                ShowUserDefined = False
                Me.PAN_DAMNING.Visible = True
        End Select
        ' Panel8 appears only for index 2; every other index hides it.
        Panel8.Visible = ShowUserDefined

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' Hiding the form ends the modal ShowDialog call in the constructor, which then reads
        ' GetVals and the control values.
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' GetVals stays False, so the constructor writes nothing back.
        Me.Hide()
    End Sub
    Private Sub GetForm(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyWallindex As Integer)

        ' When the right wall is not in use, only wall 0 is updated, whatever wall was selected.
        If DS.UseRightWall = False Then
            GetForm(DS.Staging(0).S)
        Else
            If MyWallindex < 0 Then
                For I = 0 To DS.GetNumberOfWalls
                    GetForm(DS.Staging(I).S)
                Next
            Else
                GetForm(DS.Staging(MyWallindex).S)
            End If


        End If

    End Sub


    ''' <summary>
    ''' Writes the full settings into a range of stages in one wall's stage list.
    ''' </summary>
    Private Sub GetForm(ByRef ST As List(Of MOD_StageClass.Stage))

        'IDENTIFY STAGES TO APPLY TO
        Dim iST1 As Integer = 0
        ' The default range covers every stage and is used when neither stage radio button is
        ' checked. With from-stage-to-stage, choosing 3 then 1 updates nothing, since the For loop
        ' counts upward.
        Dim iST2 As Integer = ST.Count - 1
        If RB_Apply_ToStage.Checked = True Then
            iST1 = CBX_ApplyStage.SelectedIndex
            iST2 = iST1
        End If
        If RB_Apply_FromStageToStage.Checked = True Then
            iST1 = CBX_Stage1.SelectedIndex
            iST2 = CBX_Stage2.SelectedIndex
        End If

        For J = iST1 To iST2
            GetFRM(ST(J).FloodSettings)
        Next

    End Sub


    ''' <summary>
    ''' Assigns each control value back to its matching field, mirroring UpdateFRM.
    ''' </summary>
    Private Sub GetFRM(ByRef o As FloodAnalysisSettings)
        o.CalculationMode = CBX_CalcMode.SelectedIndex
        o.CMRI_MODE = CBX_CMRI_MODE.SelectedIndex
        o.DebrisDamningClosureMode = CBX_DebrisDamningClosure.SelectedIndex
        o.DebrisDamningHeightMode = CBX_DebrisDamningHeightMode.SelectedIndex
        o.DebrisImpactMode = CBX_DebrisImpactMode.SelectedIndex
        o.DragCoefficientMode = CBX_DragCoefficientMode.SelectedIndex
        o.LocationType = CBX_LocationType.SelectedIndex
        o.RiskCategory = CBX_RiskCategory.SelectedIndex
        o.WallSideMode = CBX_WALL_SIDE.SelectedIndex
        o.WaterVelocityDistribution = CBX_WaterVelocityDistribution.SelectedIndex

        o.Ccx_User = TXT_CcxUser.Text
        o.Cd = TXT_Cd.Text
        o.CMRI = TXT_CMRI.Text
        o.DSLR = TXT_DSLR.Text
        o.Ke_debris = TXT_ke.Text
        o.SWEL100 = TXT_SWEL100.Text
        o.VbasePercent = TXT_VbasePercent.Text
        o.Vuser = TXT_Vuser.Text
        o.Wdebris = TXT_Wdebris.Text
        o.Zdatum = TXT_Zdatum.Text
        o.DebrisHeightUser = TXT_DebrisHeightUser.Text
        o.HoverGWTtoApply = TXT_HoverToApply.Text

        o.WaterElevationMode = CBX_WaterELMODE.SelectedIndex
        o.DebrisASCETYPE = CBX_ASCE_LOADTYPE.SelectedIndex
        o.DebrisDistributionWidth = Me.TXT_DebrisImpactWidth.Text
        o.DebrisImpactDistribution = Me.CBX_DebrisImpactDistribution.SelectedIndex

    End Sub
    ''' <summary>
    ''' Writes only the two values that the constructor spreads over every wall.
    ''' </summary>
    Private Sub GetFRMbase(ByRef o As FloodAnalysisSettings)
        o.LocationType = CBX_LocationType.SelectedIndex
        o.RiskCategory = CBX_RiskCategory.SelectedIndex
    End Sub

    Private Sub CBX_DebrisDamningHeightMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_DebrisDamningHeightMode.SelectedIndexChanged

        ' Indices other than 0 and 1 leave the user height panel as it was.
        Select Case Me.CBX_DebrisDamningHeightMode.SelectedIndex
            Case 0 ' full water height
                Me.PAN_DebrisHeightUser.Visible = False
            Case 1 ' user defined
                Me.PAN_DebrisHeightUser.Visible = True
        End Select

    End Sub

    Private Sub CBX_WaterELMODE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WaterELMODE.SelectedIndexChanged
        ' Any mode above 0 shows PAN_SWELL.
        If Me.CBX_WaterELMODE.SelectedIndex > 0 Then
            Me.PAN_SWELL.Visible = True
        Else
            Me.PAN_SWELL.Visible = False
        End If
    End Sub

    Private Sub CBX_DebrisImpactDistribution_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DebrisImpactDistribution.SelectedIndexChanged
        ' Only index 1 shows the impact width panel, whose value GetFRM stores as
        ' DebrisDistributionWidth.
        If Me.CBX_DebrisImpactDistribution.SelectedIndex = 1 Then
            Me.PAN_IMPACT_DISTRIBUTION.Visible = True
        Else
            Me.PAN_IMPACT_DISTRIBUTION.Visible = False
        End If
    End Sub

End Class
End Namespace
