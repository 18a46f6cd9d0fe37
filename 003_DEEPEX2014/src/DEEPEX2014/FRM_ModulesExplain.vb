' Fills a two-column list with one row per module, pairing a fixed label with a global enable
' flag, then shows the list modally. The flags are read once, when the dialog is built, so a
' licence change while it is open does not show.
Namespace DEEPEX2014
''' <summary>
''' Lists the program's modules and whether the licence in use makes each available. The
''' constructor shows the dialog.
''' </summary>
Partial Public Class FRM_ModulesExplain

    Public Sub New()
        InitializeComponent()
        ' The call order sets the row order in the list.
        AddModule("2D finite element analysis", Enable_FEM)
        AddModule("3D finite element analysis", Enable_FEM3D)
        AddModule("3D frame analysis", EnableFrame3Dcalcs)
        AddModule("Structural design", EnableStructuralDesign)
        AddModule("Walers", EnableWalers)
        AddModule("Steel connections", EnableSteelConnections)
        AddModule("Piles", EnablePiles)
        AddModule("Pile cap design", EnablePileCapDesign)
        AddModule("Lateral pile analysis", EnableLateralPileAnalysis)
        AddModule("Helical anchors", EnableHelicalAnchors)
        AddModule("Pile abutments", Enable_PILE_ABUTMENTS)
        AddModule("Quay walls", EnableQuayModule)
        AddModule("MSE walls", EnableMSE)
        AddModule("Slopes", EnableSlopeItems)
        AddModule("Trenches", EnableTrench)
        AddModule("Tunnel settlement", EnableTunnelSettlement)
        AddModule("Building damage", Enable_BuildingDamage)
        AddModule("Monitoring", EnableMonitoring)
        AddModule("Remote sensors", EnableRemoteSensors)
        AddModule("Sensitivity analysis", EnableSensitivityAnalysis)
        AddModule("Cost estimation", EnableCostItems)
        AddModule("DXF export", Enable_DXF)
        AddModule("HoloDeepEX export", Enable_HOLO)
        Me.ShowDialog()
    End Sub

    Private Sub AddModule(ByVal Nam As String, ByVal IsOn As Boolean)
        Dim it As New ListViewItem(Nam)
        ' The second column shows the flag as "Yes" or "No".
        it.SubItems.Add(If(IsOn, "Yes", "No"))
        LST.Items.Add(it)
    End Sub

    ''' <summary>
    ''' VoiceOffForForm is set when the form loads and cleared when it is hidden, so it holds only
    ''' while this dialog is visible.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
