' Handler for an event of FRM_BuildingDamageCostProfiles that no code handled.
Namespace DEEPEX2014
Partial Class FRM_BuildingDamageCostProfiles

    ''' <summary>
    ''' The category itself left with DGV_DeletedRow (UserDeletingRow). Once the row is gone the grid
    ''' is filled again from the profile, so each row still shows the category at its index.
    ''' </summary>
    Private Sub DGV_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV.UserDeletedRow
        Dim xi As Integer
        xi = Me.LST.SelectedIndex
        If xi < 0 Then Exit Sub
        UpdateFRM(L(xi))
    End Sub
End Class
End Namespace
