' Shows a modal dialog for picking a strut section and a spacing. The constructor calls ShowDialog
' itself, so control returns there once OK or Cancel sets GetVals and hides the form. After OK,
' the caller reads the chosen index from STRsec and the parsed spacing from Spacing.
Namespace DEEPEX2014
Public Class FRM_BracketWizard
    Public GetVals As Boolean
    Public STRsec As Integer = 0
    Public Spacing As Double = 10
    Public HasChanged As New List(Of Boolean)
    Public Sub New(Optional ByVal SecIndex As Integer = -1, Optional ByVal UserSpacing As Double = -1)

        ' This call is required by the designer.
        InitializeComponent()
        ' Default spacing is 3 when UnitSystem exceeds 1, otherwise 10; any positive UserSpacing
        ' overrides both.
        If Project3D.GeneralInfo.UnitSystem > 1 Then
            Spacing = 3
        End If
        If UserSpacing > 0 Then Spacing = UserSpacing
        UpdateStrutCombo(CBX_STRUT)

        UpdateFRM(Project3D.GeneralInfo)
        If SecIndex >= 0 Then
            CBX_STRUT.SelectedIndex = SecIndex
        End If
        Me.ShowDialog()
        If GetVals Then
            STRsec = CBX_STRUT.SelectedIndex
            Dim s As Double
            ' Unparseable text leaves Spacing at its earlier value.
            If Double.TryParse(TXT_S.Text, s) Then Spacing = s
        End If


    End Sub
    Private Sub UpdateFRM(ByRef MyI As MODprojectInfo.ProjectInformation)
        LAB_L1.Text = MyI.UnitL
        TXT_S.Text = Spacing

    End Sub

    Private Sub UpdateStrutCombo(ByRef c As ComboBox)
        Dim bm = 0
        c.Items.Clear()
        For k = 0 To Project3D.Struts.GetUpperBound(0)
            c.Items.Add(Project3D.Struts(k).Name)
            ' Preselects the last strut whose BM type is 0, or the first strut if none is.
            If Project3D.Struts(k).BM.Type = 0 Then bm = k
        Next
        c.SelectedIndex = bm
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_CLick(sender As Object, e As EventArgs) Handles BTNCancel.Click
        GetVals = False
        Me.Hide()
    End Sub

    Private Sub BTN_EditSection_Click(sender As Object, e As EventArgs) Handles BTN_EditSection.Click
        Dim ind = CBX_STRUT.SelectedIndex
        ind = Math.Min(ind, Project3D.Struts.GetUpperBound(0))
        Dim frm = New FRM_Struts(ind, False)
        If frm.GetValues Then
            UpdateStrutCombo(CBX_STRUT)
            Dim prev = Project3D.Struts.GetUpperBound(0)
            ' Clamp to the strut array's current upper bound so the rebuilt combo gets a valid
            ' index after editing.
            ind = Math.Min(prev, ind)
            CBX_STRUT.SelectedIndex = ind
        End If
    End Sub
End Class
End Namespace
