' Edits a tunnel cost estimator's settings in a modal dialog. The constructor copies the
' estimator's values into the controls, shows the form, and writes the controls back only if OK
' accepted the input. Weight factors appear as percentages and return as fractions. Combo
' selections decide which panels are visible, and the location buttons fill in the multiplier.
Namespace DEEPEX2014
Partial Public Class FRM_TunnelCostEstimation
    ''' <summary>
    ''' Stays False unless OK passes validation, so Cancel or closing the window leaves the
    ''' estimator untouched.
    ''' </summary>
    Public GetVals As Boolean
    Friend Sub New(ByRef o As MOD_TunnelCostEstimator.TunnelCostEstimator)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        UpdateFRM(o)
        ' ShowDialog blocks until the form hides, so GetFRM reads the user's final entries.
        Me.ShowDialog()
        If GetVals Then GetFRM(o)
    End Sub
    Private Sub UpdateFRM(ByRef o As MOD_TunnelCostEstimator.TunnelCostEstimator)
        ' Combo indices are assigned straight from the estimator's numeric settings, so item order
        ' must line up with those values.
        CBX_Analysis.SelectedIndex = o.AnalysisType
        CBX_CostCurve.SelectedIndex = o.CostCurveSelectionMethod
        TXT_CostCurve.Text = o.CostCurveUser
        ' Fractions are shown as percentages, e.g. 0.25 displays as 25.
        TXT_CostGEO.Text = o.WeighFactorGeology * 100
        TXT_CostLAB.Text = o.WeighFactorLaborEquipmentCost * 100
        TXT_CostMAT.Text = o.WeighFactorMaterialCost * 100
        TXT_InflactionFactor.Text = o.InflationFactor
        CBX_Location.SelectedIndex = o.LocationCostMethod
        TXT_LocationFactor.Text = o.LocationCostMultiplier
    End Sub
    Private Sub GetFRM(ByRef o As MOD_TunnelCostEstimator.TunnelCostEstimator)
        o.AnalysisType = CBX_Analysis.SelectedIndex
        o.CostCurveSelectionMethod = CBX_CostCurve.SelectedIndex
        o.CostCurveUser = TXT_CostCurve.Text
        ' Text is converted implicitly, then scaled back, e.g. "40" becomes 0.4.
        o.WeighFactorGeology = TXT_CostGEO.Text
        o.WeighFactorGeology *= 0.01
        o.WeighFactorLaborEquipmentCost = TXT_CostLAB.Text
        o.WeighFactorLaborEquipmentCost *= 0.01
        o.WeighFactorMaterialCost = TXT_CostMAT.Text
        o.WeighFactorMaterialCost *= 0.01

        o.InflationFactor = TXT_InflactionFactor.Text
        o.LocationCostMethod = CBX_Location.SelectedIndex
        o.LocationCostMultiplier = TXT_LocationFactor.Text

    End Sub

    Private Sub CBX_CostCurve_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_CostCurve.SelectedIndexChanged
        Select Case CBX_CostCurve.SelectedIndex
            Case 1
                PAN_CostCurve.Visible = True

            Case Else
                PAN_CostCurve.Visible = False
        End Select
        ' Index 1 shows the user cost-curve panel, and the weight-factor panel always takes the
        ' opposite visibility.
        PAN_WEIGH_FACTORS.Visible = Not PAN_CostCurve.Visible

    End Sub

    Private Sub BTN_US_AVERAGE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_US_AVERAGE.Click, BTN_UK.Click, BTN_FRANCE.Click, BTN_AU.Click, BTN_SPAIN.Click, BTN_ME.Click, BTN_India.Click, BTN_CHINA.Click, BTN_SEASIA.Click
        ' Each region button's Tag holds the multiplier it fills in.
        TXT_LocationFactor.Text = sender.Tag
    End Sub

    Private Sub CBX_Location_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_Location.SelectedIndexChanged
        ' Indices other than 0 or 1 leave the panel as it was.
        Select Case CBX_Location.SelectedIndex
            Case 0
                PANEL_LOC.Visible = False
            Case 1
                PANEL_LOC.Visible = True
        End Select
    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        ' All six boxes must be numeric, including ones on hidden panels.
        If Not (IsNumeric(TXT_CostCurve.Text) AndAlso IsNumeric(TXT_CostGEO.Text) AndAlso IsNumeric(TXT_CostLAB.Text) AndAlso IsNumeric(TXT_CostMAT.Text) _
                AndAlso IsNumeric(TXT_InflactionFactor.Text) AndAlso IsNumeric(TXT_LocationFactor.Text)) Then
            MsgBox("Please enter a number in each factor box.")
            Return
        End If
        GetVals = True
        ' Hide rather than Close, so ShowDialog returns and the controls can still be read.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
