' A modal settings dialog copies calculation options from a calculator object into combo boxes and
' text boxes, lets the user edit them, and writes them back only after OK passes a numeric check.
' The constructor runs the whole sequence: it fills the controls, sets the unit labels, shows the
' dialog modally, and then writes the values back only if GetVals was set. The combo-box change
' handlers show or hide panels whose inputs apply only to certain modes. Cancel hides the form
' without setting GetVals, so the object is left unchanged.
Namespace DEEPEX2014
Public Class FRM_HDD_CalcSettings
    ''' <summary>
    ''' Stays False unless OK passes validation; the constructor reads it after ShowDialog returns
    ''' to decide whether to copy the edits back.
    ''' </summary>
    Public GetVals As Boolean


    ''' <summary>
    ''' All the dialog's work happens inside this constructor, so creating the form both shows it
    ''' and, on OK, updates o in place.
    ''' </summary>
    Friend Sub New(ByRef o As MOD_MicroTunnelHYDcalculator.MicroTunnelHydraulicFractureCalculator)


        InitializeComponent()
        ' Must follow InitializeComponent because the controls it fills exist only after that
        ' call.
        UpdateFRM(o)


        LAB_L1.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitL
        LAB_Q1.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitQ
        LAB_Q3.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitQ

        ' For unit systems above 1 these two labels get fixed strings; for 0 or 1 they keep the
        ' text set in the designer.
        If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem > 1 Then
            LAB_ty.Text = "Pa"
            LAB_Q4.Text = "lt/min"
        End If

        ' Blocks until OK or Cancel hides the form, which ends the modal loop; closing the window
        ' also leaves GetVals False.
        ShowDialog()
        If GetVals Then
            GetFRM(o)
        End If

    End Sub


    ''' <summary>
    ''' Assigning SelectedIndex raises the matching SelectedIndexChanged handler below whenever the
    ''' index changes, so the mode panels follow the loaded values; a mode value outside the list's
    ''' range makes the assignment throw.
    ''' </summary>
    Private Sub UpdateFRM(ByRef o As MOD_MicroTunnelHYDcalculator.MicroTunnelHydraulicFractureCalculator)
        '************************************
        'update u :  transfer from a pipe to the form section
        '************************************

        CBX_Fracout.SelectedIndex = o.FracEquation
        CBX_OverburdenMode.SelectedIndex = o.OverburdenMode
        CBX_StrengthMode.SelectedIndex = o.StrengthMode
        CBX_RPmax.SelectedIndex = o.RPmaxMode


        'RPMAX FACTORS
        Me.TXT_RPclays.Text = o.RpFactorClays
        Me.TXT_RPIGM.Text = o.RpFactorIntermediateGEO
        Me.TXT_RPsands.Text = o.RpFactorSands
        Me.TXT_RPsilts.Text = o.RpFactorSilts
        Me.TXT_RPuser.Text = o.RPfactorUser

        Me.TXT_CalcStep.Text = o.CalcStep
        Me.TXT_FS.Text = o.FS

        Me.TXT_FluidDensityFactor.Text = o.FluidDensityFactor

        Me.TXT_FR_percent.Text = o.DeltaPercent
        Me.TXT_adhPercent.Text = o.AdhesionPercent

        Me.CBX_Adhesion.SelectedIndex = o.AdhesionMode
        Me.CBX_ThrustMode.SelectedIndex = o.ThrustCalcMode
        Me.CBX_ThrustPoints.SelectedIndex = o.PointMode

        Me.TXT_FluidDragResistance.Text = o.FluidDragResistance
        Me.TXT_FluidKineticPressure.Text = o.FluidHydrokineticPressure

        Me.CBX_HydrokenicDragCalcMode.SelectedIndex = o.KineticDragCalculationMode
        Me.CBX_HydrokineticCalcMode.SelectedIndex = o.HydrokineticCalcMode

        Me.CBX_TopArching.SelectedIndex = o.TopArchingMode

        Me.TXT_PercentFilled.Text = o.PipePercentFilled
        Me.CBX_PipeWeightMethod.SelectedIndex = o.PipeWeightMethod
        Me.CBX_UpliftMethod.SelectedIndex = o.PipeUpliftMethod
        Me.CBX_STRESSCHECKS.SelectedIndex = o.InstallationStressCalculation
        Me.CBX_SettlementCalc.SelectedIndex = o.SettlementMode

        Me.TXT_FluidViscosity.Text = o.FluidViscocity
        Me.TXT_ty.Text = o.tFluid
        Me.TXT_Qflow.Text = o.MudFlowRate

        Me.TXT_DesignLife.Text = o.HDPE_DesignLife
        Me.TXT_TemperatureInstall.Text = o.InstallationTemperature
        Me.TXT_TemperatureOper.Text = o.OperationalTemperature
        Me.TXT_HDPE_PcFS_Install.Text = o.HDPE_PcFS_Install
        Me.TXT_HDPE_PcFS_Oper.Text = o.HDPE_PcFS_Operation
        Me.TXT_HDPE_PHI_INSTALL.Text = o.HDPE_PHIallow_Install
        Me.TXT_HDPE_PHI_Oper.Text = o.HDPE_PHIallow_Operational
        Me.TXT_HPDE_InstallTime.Text = o.HDPE_InstallTimeHours
        Me.CBX_TemperatureCalc.SelectedIndex = o.TemperatureCalc

    End Sub
    ''' <summary>
    ''' Runs only after FieldsAreNumeric has succeeded, and every text box parsed here is in that
    ''' list, so the CDbl calls receive numeric text; combo indices are copied back as raw
    ''' positions.
    ''' </summary>
    Private Sub GetFRM(ByRef o As MOD_MicroTunnelHYDcalculator.MicroTunnelHydraulicFractureCalculator)
        '************************************
        'get :  transfer from the form to a pipe section
        '************************************

        o.FracEquation = CBX_Fracout.SelectedIndex

        o.OverburdenMode = CBX_OverburdenMode.SelectedIndex
        o.StrengthMode = CBX_StrengthMode.SelectedIndex
        o.RPmaxMode = CBX_RPmax.SelectedIndex


        ' Fields inside hidden panels are still validated and written back, so they keep their
        ' previous values rather than being cleared.
        o.RpFactorClays = CDbl(Me.TXT_RPclays.Text)
        o.RpFactorIntermediateGEO = CDbl(Me.TXT_RPIGM.Text)
        o.RpFactorSands = CDbl(Me.TXT_RPsands.Text)
        o.RpFactorSilts = CDbl(Me.TXT_RPsilts.Text)
        o.RPfactorUser = CDbl(Me.TXT_RPuser.Text)

        o.CalcStep = CDbl(Me.TXT_CalcStep.Text)
        o.FS = CDbl(Me.TXT_FS.Text)

        o.FluidDensityFactor = CDbl(TXT_FluidDensityFactor.Text)

        o.DeltaPercent = CDbl(TXT_FR_percent.Text)
        o.AdhesionPercent = CDbl(TXT_adhPercent.Text)

        o.AdhesionMode = CBX_Adhesion.SelectedIndex
        o.ThrustCalcMode = CBX_ThrustMode.SelectedIndex
        o.PointMode = Me.CBX_ThrustPoints.SelectedIndex


        o.FluidDragResistance = CDbl(TXT_FluidDragResistance.Text)
        o.FluidHydrokineticPressure = CDbl(TXT_FluidKineticPressure.Text)

        o.KineticDragCalculationMode = CBX_HydrokenicDragCalcMode.SelectedIndex
        o.HydrokineticCalcMode = CBX_HydrokineticCalcMode.SelectedIndex

        o.TopArchingMode = CBX_TopArching.SelectedIndex

        o.PipePercentFilled = CDbl(TXT_PercentFilled.Text)
        o.PipeWeightMethod = CBX_PipeWeightMethod.SelectedIndex
        o.PipeUpliftMethod = CBX_UpliftMethod.SelectedIndex
        o.InstallationStressCalculation = CBX_STRESSCHECKS.SelectedIndex
        o.SettlementMode = CBX_SettlementCalc.SelectedIndex
        o.FluidViscocity = CDbl(TXT_FluidViscosity.Text)
        o.tFluid = CDbl(TXT_ty.Text)
        o.MudFlowRate = CDbl(TXT_Qflow.Text)

        o.HDPE_DesignLife = CDbl(TXT_DesignLife.Text)
        o.InstallationTemperature = CDbl(TXT_TemperatureInstall.Text)
        o.OperationalTemperature = CDbl(TXT_TemperatureOper.Text)
        o.HDPE_PcFS_Install = CDbl(TXT_HDPE_PcFS_Install.Text)
        o.HDPE_PcFS_Operation = CDbl(TXT_HDPE_PcFS_Oper.Text)
        o.HDPE_PHIallow_Install = CDbl(TXT_HDPE_PHI_INSTALL.Text)
        o.HDPE_PHIallow_Operational = CDbl(TXT_HDPE_PHI_Oper.Text)
        o.HDPE_InstallTimeHours = CDbl(TXT_HPDE_InstallTime.Text)
        o.TemperatureCalc = CBX_TemperatureCalc.SelectedIndex

    End Sub

    ''' <summary>
    ''' Index 0 shows only PAN_RP0 and index 1 shows only PAN_RP1; any other index, including -1 for
    ''' no selection, hides both because the flags default to False.
    ''' </summary>
    Private Sub CBX_RPmax_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_RPmax.SelectedIndexChanged
        Dim pan0 As Boolean
        Dim pan1 As Boolean

        Select Case Me.CBX_RPmax.SelectedIndex
            Case 0
                pan0 = True
            Case 1
                pan1 = True
        End Select

        PAN_RP0.Visible = pan0
        PAN_RP1.Visible = pan1

    End Sub

    ''' <summary>
    ''' Checks the boxes in this fixed order and stops at the first failure, moving focus there so
    ''' the user lands on it; an empty box fails because IsNumeric of an empty string is False.
    ''' </summary>
    Private Function FieldsAreNumeric() As Boolean
        For Each t As System.Windows.Forms.Control In New System.Windows.Forms.Control() {TXT_RPclays, TXT_RPIGM, TXT_RPsands, TXT_RPsilts, TXT_RPuser, TXT_CalcStep, TXT_FS, TXT_FluidDensityFactor, TXT_FR_percent, TXT_adhPercent, TXT_FluidDragResistance, TXT_FluidKineticPressure, TXT_PercentFilled, TXT_FluidViscosity, TXT_ty, TXT_Qflow, TXT_DesignLife, TXT_TemperatureInstall, TXT_TemperatureOper, TXT_HDPE_PcFS_Install, TXT_HDPE_PcFS_Oper, TXT_HDPE_PHI_INSTALL, TXT_HDPE_PHI_Oper, TXT_HPDE_InstallTime}
            If Not IsNumeric(t.Text) Then
                t.Focus()
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' On failure the dialog stays open with focus on the bad field, and GetVals is not changed.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        If Not FieldsAreNumeric() Then
            System.Windows.Forms.MessageBox.Show(Me, "Please enter a numeric value in every field.")
            Return
        End If
        ' Set before Hide so the flag is already in place when ShowDialog returns in the
        ' constructor.
        Me.GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        ' Leaves GetVals untouched, so the constructor skips GetFRM and the object keeps its
        ' values.
        Me.Hide()
    End Sub

    Private Sub CBX_ThrustMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_ThrustMode.SelectedIndexChanged
        ' Index 0 hides the thrust panel and 1 or 2 shows it; with no Case Else, any other index
        ' leaves its visibility as it was.
        Select Case Me.CBX_ThrustMode.SelectedIndex
            Case 0
                Me.PAN_THRUST.Visible = False
            Case 1, 2
                Me.PAN_THRUST.Visible = True
        End Select
    End Sub

    Private Sub CBX_Adhesion_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_Adhesion.SelectedIndexChanged
        ' Same pattern for adhesion: only index 1 shows PAN_ADH, and indices other than 0 or 1
        ' leave it unchanged.
        Select Case Me.CBX_Adhesion.SelectedIndex
            Case 0
                Me.PAN_ADH.Visible = False
            Case 1
                Me.PAN_ADH.Visible = True
        End Select
    End Sub

    Private Sub CBX_HydrokenitcCalcMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_HydrokenicDragCalcMode.SelectedIndexChanged
        Dim pan0, pan1 As Boolean
        ' Index 1 shows both the drag and hydrokinetic panels together; index 0 or any other value
        ' hides both, since the flags default to False.
        Select Case Me.CBX_HydrokenicDragCalcMode.SelectedIndex
            Case 0
                'show nothing
            Case 1
                pan0 = True
                pan1 = True
        End Select
        PAN_FLUIDDRAG.Visible = pan0
        PAN_HYDROKINETIC.Visible = pan1
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_HydrokineticCalcMode.SelectedIndexChanged
        Dim pan0 As Boolean
        ' PAN_FluidHydKinetic is visible only for index 1; every other index hides it.
        Select Case Me.CBX_HydrokineticCalcMode.SelectedIndex
            Case 0
                'show nothing
            Case 1
                pan0 = True
        End Select
        PAN_FluidHydKinetic.Visible = pan0


    End Sub

    Private Sub CBX_PipeWeightMethod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_PipeWeightMethod.SelectedIndexChanged
        ' The percent-filled input applies only to the fourth method (index 3); every other index,
        ' including -1, hides it.
        Select Case Me.CBX_PipeWeightMethod.SelectedIndex
            Case 3
                PAN_PERCENTFILLED.Visible = True
            Case Else
                PAN_PERCENTFILLED.Visible = False

        End Select

    End Sub

    Private Sub CBX_STRESSCHECKS_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_STRESSCHECKS.SelectedIndexChanged
        ' Any method above 0 shows the stress-check group; 0 or no selection (-1) hides it.
        If Me.CBX_STRESSCHECKS.SelectedIndex > 0 Then
            Me.GRB_StressChecks.Visible = True
        Else
            Me.GRB_StressChecks.Visible = False
        End If

    End Sub
End Class
End Namespace
