' A modal dialog edits an armor layer's right-side elevation limit: the constructor copies the
' layer's values into the controls, shows the dialog, then writes the values back unless Cancel
' was pressed.
Namespace DEEPEX2014
Public Class FRM_ArmorLayerAdvaned

    Public GetVals As Boolean = True

    Friend Sub New(ByRef o As MOD_EmbankmentTemplate.ArmorLayer)

        ' This call is required by designer.
        InitializeComponent()

        updateFRM(o)
        LAB_L1.Text = Project3D.GeneralInfo.UnitL

        ' Add any initialization after the InitializeComponent() call.

        ShowDialog()

        ' GetVals starts True, so closing the window without Cancel also writes the values back.
        If GetVals = True Then
            GetFRM(o)
        End If
    End Sub

    Private Sub updateFRM(ByRef o As MOD_EmbankmentTemplate.ArmorLayer)
        TXT_LimitRight.Text = o.LimitELright
        CHK_LimitRight.Checked = o.LimitElevationOnRight
    End Sub

    Private Sub GetFRM(ByRef o As MOD_EmbankmentTemplate.ArmorLayer)
        ' If the text does not parse, LimitELright becomes 0.
        Double.TryParse(TXT_LimitRight.Text, o.LimitELright)
        o.LimitElevationOnRight = CHK_LimitRight.Checked
    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        GetVals = False
        Me.Hide()
    End Sub

    Private Sub CHK_LimitRight_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_LimitRight.CheckedChanged
        ' The panel is shown only while the limit is enabled.
        PAN_ELR.Visible = CHK_LimitRight.Checked
    End Sub
End Class
End Namespace
