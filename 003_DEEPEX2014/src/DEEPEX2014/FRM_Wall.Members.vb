' Helpers of FRM_Wall that its setup calls and no file of the form held; as the section forms
' fill the same boxes.
Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Private Sub UpdateBoltItemList(ByRef c As ComboBox, ByRef L As List(Of MOD_Bolts.Bolt))
        c.Items.Clear()
        If L Is Nothing Then Exit Sub
        For Each B As MOD_Bolts.Bolt In L
            c.Items.Add(B.Name)
        Next
    End Sub

    Private Sub PopulateCorrugatedSheetPileList(ByRef C As ComboBox)
        C.Items.Clear()
        Dim L As List(Of String) = CorrugatedSheeting.UpdateSectionListFromFile
        If L Is Nothing Then Exit Sub
        For Each S As String In L
            C.Items.Add(S)
        Next
    End Sub
End Class
End Namespace
