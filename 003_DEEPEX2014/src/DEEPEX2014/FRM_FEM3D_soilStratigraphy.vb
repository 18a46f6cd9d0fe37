' Moves the 3D finite-element stratigraphy settings between Project3D.SoilStratigraphy3DFEM and
' the dialog's controls. The constructor loads the current settings, and each radio-button change
' calls UpdateEnabled. OK writes the settings back and then calls load on the same object.
Namespace DEEPEX2014
''' <summary>
''' Chooses how the 3D finite-element model takes its soil layers (Project3D.SoilStratigraphy3DFEM):
''' the horizontal layers of one boring, layers interpolated between all borings (a geological
''' model, with its extrapolation and restructure types), or uniform layering. On OK the
''' settings are stored and the stratigraphy is loaded again. The caller shows the dialog.
''' </summary>
Partial Public Class FRM_FEM3D_soilStratigraphy

    Public Sub New()
        InitializeComponent()
        Dim S As SoilStratigraphy3DFEM = Project3D.SoilStratigraphy3DFEM
        For i As Integer = 0 To Project3D.Borings.Count - 1
            CBX_Boring.Items.Add(CStr(i) & ": " & Project3D.Borings(i).Name)
        Next
        ' Any type other than multi-borings or volumes shows as the single-boring option.
        Select Case S.StratigraphyType
            Case SoilStratigraphy3DFEM.StratigraphyType_MultiBorings : RB_MultiBorings.Checked = True
            Case SoilStratigraphy3DFEM.StratigraphyType_Volumes : RB_Volumes.Checked = True
            Case Else : RB_Boring.Checked = True
        End Select
        ' An out-of-range boring index is clamped; for example, index 7 with three borings selects
        ' 2. With no borings, nothing is selected.
        If CBX_Boring.Items.Count > 0 Then CBX_Boring.SelectedIndex = Math.Max(0, Math.Min(S.BoringIndex, CBX_Boring.Items.Count - 1))
        ' Both values are held to 0–10 before being shown; for example, 12 shows as 10.
        NUM_Extrapolation.Value = Math.Max(0, Math.Min(S.ExtrapolationType, 10))
        NUM_Restructure.Value = Math.Max(0, Math.Min(S.RestructureType, 10))
        UpdateEnabled()
    End Sub

    Private Sub UpdateEnabled()
        ' The boring list stays enabled for both single-boring and volume layering. The two types
        ' are enabled only for multi-borings.
        CBX_Boring.Enabled = Not RB_MultiBorings.Checked
        NUM_Extrapolation.Enabled = RB_MultiBorings.Checked
        NUM_Restructure.Enabled = RB_MultiBorings.Checked
    End Sub

    ''' <summary>
    ''' One handler serves all three buttons and runs for both the unchecked and the checked one.
    ''' </summary>
    Private Sub RB_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Boring.CheckedChanged, RB_MultiBorings.CheckedChanged, RB_Volumes.CheckedChanged
        UpdateEnabled()
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        Dim S As SoilStratigraphy3DFEM = Project3D.SoilStratigraphy3DFEM
        If RB_Boring.Checked Then S.StratigraphyType = SoilStratigraphy3DFEM.StratigraphyType_Boring
        If RB_MultiBorings.Checked Then S.StratigraphyType = SoilStratigraphy3DFEM.StratigraphyType_MultiBorings
        If RB_Volumes.Checked Then S.StratigraphyType = SoilStratigraphy3DFEM.StratigraphyType_Volumes
        ' With no boring selected, the stored BoringIndex is kept.
        If CBX_Boring.SelectedIndex >= 0 Then S.BoringIndex = CBX_Boring.SelectedIndex
        ' Both types are saved even while their controls are disabled.
        S.ExtrapolationType = CInt(NUM_Extrapolation.Value)
        S.RestructureType = CInt(NUM_Restructure.Value)
        ' If load fails, a message is shown, but the new settings stay stored and the dialog still
        ' closes with OK.
        Try
            S.load()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, MyProgName)
        End Try
        Me.DialogResult = DialogResult.OK
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
