' Shows a modal dialog for the CPT tip-search settings held in a Helical_Analysis_Settings object.
' The constructor copies the settings into the controls, waits for the dialog to return, and
' writes the control values back into the same object only after OK. getVals carries the
' OK-or-cancel outcome from the button handlers back to the constructor.
Namespace DEEPEX2014
Public Class FRM_CPT_AdvancedTipMethods
    Public getVals As Boolean
    Sub New(ByRef nD As Integer, ByRef MyN As Integer, ByRef HA As Object)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim Project1 As Project3D_Deep
        Dim Hp As New Helical_Analysis_Settings
        Hp = HA
        UpdateFRM(Hp)
        HA = Hp
        Me.ShowDialog()
        Project1 = Project3D
        ' getVals stays False after Cancel or closing the window, so HA keeps the values it came
        ' in with.
        If getVals Then
            Dim Sn As Integer = MyN, En As Integer = MyN

            ' The loop bounds are inclusive: with three stages, i runs from 0 to 3, giving four
            ' passes, while unchecked gives one pass at MyN.
            If Me.CHK_allstages.Checked Then
                Sn = 0 : En = Project1.DesignSections(nD).GetNumberOfStages
            End If

            For i As Integer = Sn To En

                Hp = HA
                GetFRM(Hp)
                HA = Hp
            Next

        End If
    End Sub
    Private Sub UpdateFRM(ByRef H As Helical_Analysis_Settings)
        Me.CBX_TipSearchMethods.SelectedIndex = H.CPT_TipSearchMethod
        Me.TXT_Above.Text = H.CPT_SearchD_aboveTip
        Me.TXT_Below.Text = H.CPT_SearchD_belowTip
        Me.CHK_UseGeometricAve.Checked = H.CPT_TipUseGeometricAverage
    End Sub
    Private Sub GetFRM(ByRef H As Helical_Analysis_Settings)
        H.CPT_TipSearchMethod = Me.CBX_TipSearchMethods.SelectedIndex
        H.CPT_SearchD_aboveTip = Me.TXT_Above.Text
        H.CPT_SearchD_belowTip = Me.TXT_Below.Text
        H.CPT_TipUseGeometricAverage = Me.CHK_UseGeometricAve.Checked
    End Sub

    Private Sub CBX_TipSearchMethods_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TipSearchMethods.SelectedIndexChanged
        Dim VIz As Boolean = False
        If CBX_TipSearchMethods.SelectedIndex = 1 Then
            VIz = True
        End If
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        getVals = True
        ' Hide rather than Close ends ShowDialog while keeping the controls readable for the
        ' constructor's GetFRM calls.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
