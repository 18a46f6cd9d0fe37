Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
''' <summary>
''' Asks for the point spacings used to calculate settlements along 3D tunnels
''' </summary>
Public Class FRM_TunnelSettlementGeneralSpacings
    Public getVals As Boolean

    Friend Sub New(ByVal P3 As Project3D_Deep)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une eventuelle initialisation après l'appel InitializeComponent().

        TXT_dl.Text = P3.TunnelOffsetDL
        TXT_dx.Text = P3.TunnelOffsetDX
        LAB_L1.Text = P3.GeneralInfo.UnitL
        LAB_L2.Text = LAB_L1.Text
        ' Constructing the form shows it modally, so this blocks until OK or Cancel hides it.
        ShowDialog()
        ' Only OK sets getVals, so Cancel or closing the window leaves the project unchanged.
        If getVals = True Then
            P3.TunnelOffsetDL = TXT_dl.Text
            P3.TunnelOffsetDX = TXT_dx.Text

        End If

    End Sub
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        Hide()
        getVals = True

    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()

    End Sub
End Class
End Namespace
