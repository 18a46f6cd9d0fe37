' A modal dialog that collects a dip angle, a thickness, a spacing and a soil choice. The
' constructor fills default values and the soil list, then blocks in ShowDialog until the form
' hides itself. OK stores the parsed inputs in the public fields and sets getVals to -1. Cancel
' stores nothing, so getVals keeps its previous value, which is 0 on a new form.
Namespace DEEPEX2014
Public Class FRM_GenerateDippedZonesWiz
    Public dipAngle As Double
    Public getVals As Double
    Public thickness, spacing As Double
    Public SoilIndx1 As Integer
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = Project3D.GeneralInfo.UnitL
        TXT_DipAngle.Text = 45
        TXT_Spacing.Text = 10
        TXT_THICK.Text = 1

        ' Unit systems above 1 get smaller default thickness and spacing; the dip angle default is
        ' the same for every unit system.
        If Project3D.GeneralInfo.UnitSystem > 1 Then
            TXT_THICK.Text = 0.5
            TXT_Spacing.Text = 3
        End If


        ' Soil 0 is never listed, so list position k holds soil k+1. The OK handler relies on this
        ' when it adds 1 to SelectedIndex.
        For i = 1 To Project3D.Soils.Count - 1
            CBX_SoilType.Items.Add(Project3D.Soils.Item(i).Name)
        Next
        If CBX_SoilType.Items.Count > 0 Then CBX_SoilType.SelectedIndex = 0
        ' The constructor does not return until OK or Cancel hides the form, so the caller can
        ' read the fields as soon as New returns.
        ShowDialog()
    End Sub

    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        Dim dip, thick, spac As Double
        ' If any box fails to parse, the handler returns before Hide, so the dialog stays open for
        ' correction.
        If Not Double.TryParse(TXT_DipAngle.Text, dip) OrElse Not Double.TryParse(TXT_THICK.Text, thick) _
            OrElse Not Double.TryParse(TXT_Spacing.Text, spac) Then Return
        dipAngle = dip
        getVals = -1
        thickness = thick
        spacing = spac
        ' With no soils listed, SelectedIndex is -1 and this gives 0.
        SoilIndx1 = CBX_SoilType.SelectedIndex + 1
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
