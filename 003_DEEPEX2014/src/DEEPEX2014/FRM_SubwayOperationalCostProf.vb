' Modal dialog for viewing and editing a subway operational cost profile. The constructor sets
' currency and unit captions, copies the profile's fields into text boxes, shows the form modally,
' and writes the edited text back only when OK was pressed. Both buttons only hide the form, which
' ends ShowDialog and returns control to the constructor. GetVals is the flag that decides whether
' the caller's profile gets updated.
Namespace DEEPEX2014
Public Class FRM_SubwayOperationalCostProf
	''' <summary>
	''' Stays False unless OK is clicked, so Cancel or closing the window leaves the profile
	''' untouched.
	''' </summary>
	Public GetVals As Boolean
	''' <summary>
	''' Blocks until the dialog closes. The profile is edited in place through ByRef, and the order
	''' matters: captions and fields are filled before showing, and values are read back only after
	''' ShowDialog returns.
	''' </summary>
	Friend Sub New(ByRef o As MOD_SubwayOperationalCost.SubwayOperationalCostProfile)
		InitializeComponent()
		Call UpdateMyUnits(Project3D.GeneralInfo)
		Call UpdateFRM(o)
		Me.ShowDialog()
		If Me.GetVals = True Then
			Call GetFRM(o)
		End If
	End Sub
	''' <summary>
	''' Builds unit captions from the first cost entry's currency. For example, with currency "USD"
	''' and U_MIPH, the per-distance labels read "USD/mile". A UnitL of "m" gives "USD/m" and
	''' "USD/m2".
	''' </summary>
	Private Sub UpdateMyUnits(ByRef MyI As MODprojectInfo.ProjectInformation)
		Dim cur As String = Project3D.DEEP_COST(0).CUR.DES
		Dim l As String = "km"
		' Any unit system other than U_MIPH falls back to kilometres.
		If MyI.UnitSystem = MODprojectInfo.UnitType.U_MIPH Then l = "mile"
		Dim t As String = cur & "/" & l
		Me.LAB_CKM1.Text = t
		Me.LAB_CMK2.Text = t
		Me.LAB_CMK3.Text = t
		Me.LAB_CMK4.Text = t

		Me.LAB_CUR1.Text = cur
		Me.LAB_CUR2.Text = cur
		Me.LAB_CUR3.Text = cur
		Me.LAB_CUR4.Text = cur

		Dim llU As String = cur & "/" & MyI.UnitL
		Me.LAB_CL1.Text = llU
		Dim AAU As String = cur & "/" & MyI.UnitL & "2"
		Me.LAB_CA1.Text = AAU
		Me.LAB_CA2.Text = AAU
	End Sub
	''' <summary>
	''' Text boxes map one-to-one to profile fields. Non-string values go through Visual Basic's
	''' implicit conversion to text.
	''' </summary>
	Private Sub UpdateFRM(ByRef o As MOD_SubwayOperationalCost.SubwayOperationalCostProfile)
		Me.TXT_Name.Text = o.NAME
		Me.TXT_AnnualMaintenanceCostIncreasePercent.Text = o.AnnualMaintenanceCostIncreasePercent
		Me.TXT_AnnualVehicleMaintenanceCostPercet.Text = o.AnnualVehicleCostMaintenacePercent
		Me.TXT_AnnualCostIncreaseDueToDerioration.Text = o.AnnualCostIncreaseDueToDerioration
		Me.TXT_AverageInflation.Text = o.AverageInflation
		Me.TXT_AverageRevenueIncreasePercent.Text = o.AverageRevenueIncreasePercent
		Me.TXT_AverageTimeFrameForIncrease.Text = o.AverageTimeFrameForIncrease
		Me.TXT_PurchaseCostCoaches.Text = o.PurchaseCostCoaches
		Me.TXT_PurchaseCostEngines.Text = o.PurchaseCostPerEngine
		Me.TXT_ReplacementLifeForTrains.Text = o.ReplacementLifeForTrains
		Me.TXT_RevenuePerPassenger.Text = o.RevenuePerPassenger
		Me.TXT_StationMaintenanceCostsPerSquareArea.Text = o.StationMaintenanceCostsPerSquareArea
		Me.TXT_StationOperationalCost.Text = o.StationOperationalCostPerSquareArea
		Me.TXT_TotalOperatingCostPerCoachPerKmOrMile.Text = o.TotalOperatingCostPerCoachPerKmOrMile
		Me.TXT_TotalOperatingCostPerTrainPerKMorMile.Text = o.TotalOperatingCostPerTrainPerKMorMile
		Me.TXT_TravelCostPerCoachPerKMorMile.Text = o.TravelCostPerCoachPerKMorMile
		Me.TXT_TravelCostPerTrainPerKMorMile.Text = o.TravelCostPerTrainPerKMorMile
		Me.TXT_TunnelMaintenanceCostPerUnitLength.Text = o.TunnelMaintenanceCostPerUnitLength
		Me.TXT_MonthlyAdvStations.Text = o.MonthlyAdvertisingRevenuePerStation
		Me.TXT_MonthlyAdvTrain.Text = o.MonthlyAdvertisingRevenuePerTrain
	End Sub
	''' <summary>
	''' The flag must be set before Hide, because hiding resumes the constructor, which then checks
	''' it.
	''' </summary>
	Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
		Me.GetVals = True
		Me.Hide()
	End Sub
	''' <summary>
	''' Field-for-field mirror of UpdateFRM. Each assignment converts the text back to the field's
	''' type through implicit conversion.
	''' </summary>
	Private Sub GetFRM(ByRef o As MOD_SubwayOperationalCost.SubwayOperationalCostProfile)
		o.NAME = Me.TXT_Name.Text
		o.AnnualMaintenanceCostIncreasePercent = Me.TXT_AnnualMaintenanceCostIncreasePercent.Text
		o.AnnualVehicleCostMaintenacePercent = Me.TXT_AnnualVehicleMaintenanceCostPercet.Text
		o.AnnualCostIncreaseDueToDerioration = Me.TXT_AnnualCostIncreaseDueToDerioration.Text
		o.AverageInflation = Me.TXT_AverageInflation.Text
		o.AverageRevenueIncreasePercent = Me.TXT_AverageRevenueIncreasePercent.Text
		o.AverageTimeFrameForIncrease = Me.TXT_AverageTimeFrameForIncrease.Text
		o.PurchaseCostCoaches = Me.TXT_PurchaseCostCoaches.Text
		o.PurchaseCostPerEngine = Me.TXT_PurchaseCostEngines.Text
		o.ReplacementLifeForTrains = Me.TXT_ReplacementLifeForTrains.Text
		o.RevenuePerPassenger = Me.TXT_RevenuePerPassenger.Text
		o.StationMaintenanceCostsPerSquareArea = Me.TXT_StationMaintenanceCostsPerSquareArea.Text
		o.StationOperationalCostPerSquareArea = Me.TXT_StationOperationalCost.Text
		o.TotalOperatingCostPerCoachPerKmOrMile = Me.TXT_TotalOperatingCostPerCoachPerKmOrMile.Text
		o.TotalOperatingCostPerTrainPerKMorMile = Me.TXT_TotalOperatingCostPerTrainPerKMorMile.Text
		o.TravelCostPerCoachPerKMorMile = Me.TXT_TravelCostPerCoachPerKMorMile.Text
		o.TravelCostPerTrainPerKMorMile = Me.TXT_TravelCostPerTrainPerKMorMile.Text
		o.TunnelMaintenanceCostPerUnitLength = Me.TXT_TunnelMaintenanceCostPerUnitLength.Text
		o.MonthlyAdvertisingRevenuePerStation = Me.TXT_MonthlyAdvStations.Text
		o.MonthlyAdvertisingRevenuePerTrain = Me.TXT_MonthlyAdvTrain.Text
	End Sub

	''' <summary>
	''' Hides without setting GetVals, so the constructor skips GetFRM.
	''' </summary>
	Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
		Me.Hide()
	End Sub

End Class
End Namespace
