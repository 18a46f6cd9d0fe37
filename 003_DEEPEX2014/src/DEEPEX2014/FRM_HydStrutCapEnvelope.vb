Namespace DEEPEX2014
Public Class FRM_HydStrutCapEnvelope
    Public GetVals As Boolean
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        Call AddControlFormToXml(Me, xDoc, node)

    End Sub
    Public Sub New(ByRef S1 As Object)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        COL_L.HeaderText = COL_L.HeaderText & " (" & Project3D.GeneralInfo.UnitL & ")"
        COL_P.HeaderText = COL_P.HeaderText & " (" & Project3D.GeneralInfo.UnitF & ")"

        UpdateFRM(S1)
        Me.ShowDialog()

        ' Only OK sets GetVals, so Cancel or closing the window leaves S1 unchanged.
        If GetVals = True Then GetFRM(S1)
    End Sub
    Private Sub InitFormLocale()
        Try
            Call MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub UpdateFRM(ByRef S As MOD_HydraulicStruts.StrutCapacityEnvelopeProfile)
        CHK_isALL.Checked = S.IsAllowable
        CHK_Use.Checked = S.UseCapProfile
        TXT_Name.Text = S.Name
        ' P's upper bound sets the row count, so L needs at least as many entries. A profile saved
        ' with no rows is read back with P as Nothing and shows an empty grid.
        Dim max As Integer = -1
        If S.P IsNot Nothing Then max = S.P.GetUpperBound(0)
        If max >= 0 Then
            For i As Integer = 0 To max
                DGV.Rows.Add()
                DGV.Item(0, i).Value = S.L(i)
                DGV.Item(1, i).Value = S.P(i)
            Next
        End If
    End Sub
    Private Sub GetFRM(ByRef S As MOD_HydraulicStruts.StrutCapacityEnvelopeProfile)
        S.IsAllowable = CHK_isALL.Checked
        S.UseCapProfile = CHK_Use.Checked
        S.Name = TXT_Name.Text
        Dim max As Integer = (DGV.Rows.Count - 1)
        ' Start empty so that a grid with no real rows clears S.L and S.P.
        ReDim S.L(-1)
        ReDim S.P(-1)
        Dim tel As Integer = -1
        If max >= 0 Then
            For i As Integer = 0 To max
                ' Skips the grid's trailing new-entry row; tel counts only real rows.
                If DGV.Rows(i).IsNewRow Then Continue For
                tel += 1
                ReDim Preserve S.L(tel)
                ReDim Preserve S.P(tel)
                S.L(tel) = DGV.Item(0, i).Value
                S.P(tel) = DGV.Item(1, i).Value
            Next
        End If
    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        ' Hide ends the constructor's ShowDialog while the controls stay readable for GetFRM.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
