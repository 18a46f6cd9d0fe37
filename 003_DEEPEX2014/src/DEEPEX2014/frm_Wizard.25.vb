' Handlers for the external-loading part of the wizard form. Combo-box and check-box choices show
' or hide the option panels that belong to them. A setup routine lists the project's wall sections
' as traffic-barrier choices and fills in barrier sizes for the unit system. The breakwater button
' sends the base ground elevation to a separate breakwater wizard and takes the edited value back
' only if that wizard confirms.
Imports DEEPEX2014.MOD_LIN_CONVERT
Imports System.Math
Imports MathNet.Numerics


Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form


#Region " EXTERNAL LOADING CONDITIONS "

    Private Sub CBX_ResistingPressures_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_ResistingPressures.SelectedIndexChanged

        Dim callCytec As Boolean = False
        Dim callMSE As Boolean = False
        Dim callUserSlope As Boolean = False

        ' Each flag matches one panel, and at most one is set. Index 0, or any index not listed,
        ' leaves all three False, so every resisting-pressure panel is hidden.
        Select Case CBX_ResistingPressures.SelectedIndex
            Case 0
            Case 1 : callCytec = True
            Case 2 : callMSE = True
            Case 3 : callUserSlope = True
        End Select


        PAN_LF_Ko.Visible = callMSE
        PAN_FS_PASS.Visible = callCytec
        PAN_ResistUserSlope.Visible = callUserSlope

    End Sub
    Private Sub CHK_PassMax_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_PassMax.CheckedChanged
        PAN_PASSIVE_MAX.Visible = CHK_PassMax.Checked
    End Sub
    Private Sub BTN_PassiveSlopeOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_PassiveSlopeOptions.Click
        Dim FPS As New FRM_Resist_PassiveSlopeOptions(STuser)
    End Sub
    Private Sub CBX_CantileverPressures_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_CantileverPressures.SelectedIndexChanged
        Dim Fluid As Boolean = False
        ' Only the fluid choice (index 4) shows the drive fluid-pressure panel. The other cases
        ' are listed just to label them.
        Select Case CBX_CantileverPressures.SelectedIndex
            Case 0 'no drive
            Case 1 'active Ka rough
            Case 2 'active Ka smooth
            Case 3 'at rest
            Case 4 : Fluid = True
        End Select
        PAN_DriveFluidPressures.Visible = Fluid
    End Sub
    Private Sub CBX_MSE_TrafficBarrier_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_MSE_TrafficBarrier.SelectedIndexChanged

        Dim SmartBarrier As Boolean = False
        Dim MSEBarrier As Boolean = False

        ' Index 1 shows both the stick-up panel and the MSE barrier panel. Any index of 2 or
        ' higher shows only the stick-up panel.
        Select Case CBX_MSE_TrafficBarrier.SelectedIndex
            Case 0 'no traffic barrier
            Case 1
                MSEBarrier = True
                SmartBarrier = True
            Case Else
                SmartBarrier = True
        End Select

        PAN_BarrierStickup.Visible = SmartBarrier
        PAN_MSE_Barrier.Visible = MSEBarrier

    End Sub
    Private Sub InitializeMSEtrafficBarriers(ByRef MyI As ProjectInformation)

        ' The counter starts at -1, so the first wall is labelled "0: ", which keeps each label's
        ' number matching that wall's position in RT_WallSections.
        Dim TWcount As Integer = -1
        For Each RT As RT_Wall In Project3D.RT_WallSections
            TWcount = TWcount + 1
            CBX_MSE_TrafficBarrier.Items.Add(TWcount & ": " & RT.Name)
        Next
        ' If this changes the index, the handler above runs and hides both barrier panels.
        CBX_MSE_TrafficBarrier.SelectedIndex = 0

        ' English units get their own defaults, in feet; every other unit system falls to Case Else
        ' and gets the second set, in metres.
        Select Case MyI.UnitSystem
            Case eUnitSystem.English
                TXT_BarrierBase.Text = 8
                TXT_BarrierH.Text = 10
                TXT_BarrierStickup.Text = 3
                TXT_BarrierT.Text = 2
                TXT_Barrier_Xclear.Text = 2
            Case Else
                TXT_BarrierBase.Text = 2.2
                TXT_BarrierH.Text = 3
                TXT_BarrierStickup.Text = 1
                TXT_BarrierT.Text = 0.5
                TXT_Barrier_Xclear.Text = 0.5
        End Select
        ' All four length labels show the project's length unit.
        LAB_L93.Text = MyI.UnitL
        LAB_L94.Text = MyI.UnitL
        LAB_L95.Text = MyI.UnitL
        LAB_L96.Text = MyI.UnitL

    End Sub
    Private Sub BTN_EditBreakwater_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_EditBreakwater.Click

        ' The text box value becomes the template's subgrade elevation before the breakwater
        ' wizard is built with that template.
        Me.BreakWaterTemplateInitial.SubgradeElevation = Me.TXT_BASE_GROUND_EL.Text
        Dim BreakWaterWizard As New FRM_BreakwaterWizard(Project3D, Me.BreakWaterTemplateInitial)
        ' The elevation is copied back into the text box only when GetVals returns True, so any
        ' other result leaves the text box as it was.
        If BreakWaterWizard.GetVals = True Then
            Me.TXT_BASE_GROUND_EL.Text = Me.BreakWaterTemplateInitial.SubgradeElevation
        End If

    End Sub


#End Region



End Class
End Namespace
