' A modal dialog edits a copy of a subway operational profile: its name, speed unit, speeds and
' train counts, plus a list of daily service profiles, each with checked weekdays and a grid of
' time bands. The constructor clones the caller's profile into OP, fills the controls and blocks
' on ShowDialog. Daily-profile edits write straight into OP as they happen, always addressed by
' the list's selected index. The scalar text boxes are read only after OK.
Imports System.Globalization
Imports DEEPEX2014.MOD_SubwayOperationalCost

Namespace DEEPEX2014
Public Class FRM_SubwayOperationalProfile

    ''' <summary>
    ''' Set only by the OK button and read once ShowDialog returns.
    ''' </summary>
    Public GetVals As Boolean
    Dim OP As New SubwayOperationalProfile

    ''' <summary>
    ''' True only while UpdateDGV rebuilds the grid, so the row handlers ignore rows added or
    ''' removed by code.
    ''' </summary>
    Dim IsUpdating As Boolean

    ''' <summary>
    ''' ByRef lets the constructor replace the caller's object. Cancel leaves it untouched.
    ''' </summary>
    Friend Sub New(ByRef o As SubwayOperationalProfile)
        MyBase.New()
        InitializeComponent()
        OP = o.Clone
        UpdateFRM(OP)
        ShowDialog()
        If GetVals Then
            ' The cloned OP carries the daily-profile edits. GetFRMremainingItems then overwrites
            ' its scalar fields from the text boxes, which OP never received.
            o = OP.Clone
            GetFRMremainingItems(o)
        End If
    End Sub

    Private Sub UpdateFRM(ByRef o As SubwayOperationalProfile)
        TXT_Name.Text = o.Name
        ' List items run parallel to OP.Levels, so a list index is also a Levels index.
        For Each li As SubwayServiceDailyProfile In o.Levels
            LST.Items.Add(li.Name)
        Next
        TXT_AverageExpressSpeed.Text = o.AverageSpeedExpress
        TXT_AverageSpeed.Text = o.AverageSpeedRegular
        TXT_Vehicles.Text = o.VehiclesPerTrain
        TXT_TrainsReliability.Text = o.TrainsReliabilityPerLine
        TXT_TrainsCorrective.Text = o.TrainsCorrectiveMaintenance
        TXT_TrainsPreventive.Text = o.TrainsPreventiveMaintenance

        If o.Levels.Count > 0 Then
            ' Setting the index raises LST_SelectedIndexChanged, which loads the first daily
            ' profile into the editor.
            LST.SelectedIndex = 0
            GRB.Enabled = True
            LST.Enabled = True
        Else
            GRB.Enabled = False
            LST.Enabled = False
        End If

        ' UnitSpeed is used directly as the combo box position.
        CBX_UNITS.SelectedIndex = o.UnitSpeed

    End Sub
    Private Sub UpdateDailyProfOpts(ByRef t As SubwayServiceDailyProfile)
        TXT_DailyName.Text = t.Name
        ' Each checkbox position is taken as the day number stored in DayOfWeek.
        For d As Integer = 0 To CHK_DAYS.Items.Count - 1
            Dim ck As Boolean = t.DayOfWeek.Contains(d)
            If ck Then
                CHK_DAYS.SetItemChecked(d, True)
            Else
                CHK_DAYS.SetItemChecked(d, False)
            End If
        Next
        UpdateDGV(t, DGV)
    End Sub

    Private Sub UpdateDGV(ByRef o As SubwayServiceDailyProfile, ByRef D As DataGridView)
        IsUpdating = True
        D.Rows.Clear()
        Dim ri As Integer = -1
        For Each li As SubwayServiceLevel In o.TimeLevels
            ri += 1
            D.Rows.Add()
            UpdateDGVrow(D, li, ri)
        Next
        IsUpdating = False
    End Sub
    Private Sub UpdateDGVrow(ByRef D As DataGridView, ByRef o As SubwayServiceLevel, ByRef i As Integer)
        ' Only the time of day is shown. A band ending 24 hours after its start therefore displays
        ' as 00:00:00.
        D.Item(0, i).Value = o.TimeStart.TimeOfDay.ToString
        D.Item(1, i).Value = o.TimeEnd.TimeOfDay.ToString
        D.Item(2, i).Value = o.TrainFrequencyMin
        If o.IsInactive Then
            D.Item(3, i).Value = 1
        Else
            D.Item(3, i).Value = 0
        End If

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        ' Hide rather than Close lets ShowDialog return while the controls stay readable for
        ' GetFRMremainingItems.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        UpdateDailyProfOpts(OP.Levels(i))
    End Sub
    Private Sub CHK_DAYS_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles CHK_DAYS.ItemCheck
        If IsUpdating Then Exit Sub
        Dim id As Integer = LST.SelectedIndex
        Dim d As Integer = e.Index
        ' ItemCheck fires before the box changes, so the new state comes from NewValue.
        Dim ca As Boolean = e.NewValue = CheckState.Checked
        If ca Then
            ' The membership check keeps each day from being stored twice.
            If Not OP.Levels(id).DayOfWeek.Contains(d) Then OP.Levels(id).DayOfWeek.Add(d)
        Else
            If OP.Levels(id).DayOfWeek.Contains(d) Then OP.Levels(id).DayOfWeek.Remove(d)
        End If
    End Sub
    Private Sub DGV_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV.CellValidating
        Dim ri As Integer = e.RowIndex
        Dim di As Integer = LST.SelectedIndex
        Select Case e.ColumnIndex
            Case 0
                Try
                    ' The date prefix is read month-first under the invariant culture. Text that
                    ' fails to parse is skipped without cancelling.
                    Dim cs As String = "12/30/1899 " & e.FormattedValue.ToString
                    Dim ct As DateTime = Nothing
                    If DateTime.TryParse(cs, CultureInfo.InvariantCulture, DateTimeStyles.None, ct) Then
                        OP.Levels(di).TimeLevels(ri).TimeStart = ct
                    End If
                Catch ex As Exception
                    e.Cancel = True
                End Try
            Case 1
                Try
                    Dim cs As String = "12/30/1899 " & e.FormattedValue.ToString
                    Dim ct As DateTime = Nothing
                    If DateTime.TryParse(cs, CultureInfo.InvariantCulture, DateTimeStyles.None, ct) Then
                        ' An end before the start is corrected. For example, with a start of
                        ' 22:00, an end of 00:00:00 becomes midnight a day later. Any other
                        ' earlier end, such as 06:00 against a start of 08:00, is replaced by
                        ' start plus one hour, giving 09:00.
                        If ct.ToOADate < OP.Levels(di).TimeLevels(ri).TimeStart.ToOADate Then
                            Dim z As Integer = di
                            If e.FormattedValue.ToString = "00:00:00" Then
                                ct = ct.AddHours(24.0)
                            Else
                                ct = OP.Levels(z).TimeLevels(ri).TimeStart.AddHours(1.0)
                            End If
                        End If
                        OP.Levels(di).TimeLevels(ri).TimeEnd = ct
                    End If
                Catch ex As Exception
                    e.Cancel = True
                End Try
            Case 2
                Try
                    ' CDbl follows the current culture. If it throws, the cancel keeps the user in
                    ' the cell.
                    Dim cs As Double = CDbl(e.FormattedValue.ToString)
                    OP.Levels(di).TimeLevels(ri).TrainFrequencyMin = cs
                Catch ex As Exception
                    e.Cancel = True
                End Try
            Case 3
                Try
                    Dim cs As String = e.FormattedValue.ToString
                    ' The value "1" or "True" marks the band inactive. Anything else clears it.
                    If cs = "1" OrElse cs = Boolean.TrueString Then
                        OP.Levels(di).TimeLevels(ri).IsInactive = True
                    Else
                        OP.Levels(di).TimeLevels(ri).IsInactive = False
                    End If
                Catch ex As Exception
                    e.Cancel = True
                End Try
        End Select
    End Sub

    Private Sub GetFRMremainingItems(ByRef o As SubwayOperationalProfile)
        ' A text box that fails conversion leaves that property at its cloned value, and the
        ' remaining assignments still run.
        On Error Resume Next
        o.Name = TXT_Name.Text
        o.UnitSpeed = CBX_UNITS.SelectedIndex()
        o.VehiclesPerTrain = TXT_Vehicles.Text
        o.AverageSpeedExpress = TXT_AverageExpressSpeed.Text
        o.AverageSpeedRegular = TXT_AverageSpeed.Text
        o.TrainsReliabilityPerLine = TXT_TrainsReliability.Text
        o.TrainsCorrectiveMaintenance = TXT_TrainsCorrective.Text
        o.TrainsPreventiveMaintenance = TXT_TrainsPreventive.Text
    End Sub

    Private Sub BTN_ADD_Click(sender As Object, e As EventArgs) Handles BTN_ADD.Click
        Dim o As New SubwayServiceDailyProfile
        o.Name = "New Level"
        OP.Levels.Add(o)
        LST.Items.Add(o.Name)
        ' Selecting the new entry loads it into the editor.
        LST.SelectedIndex = OP.Levels.Count - 1
        LST.Enabled = True
        GRB.Enabled = True
    End Sub

    Private Sub BTN_DELETE_Click(sender As Object, e As EventArgs) Handles BTN_DELETE.Click
        Dim i As Integer = LST.SelectedIndex
        If i >= 0 Then
            OP.Levels.RemoveAt(i)
            LST.Items.RemoveAt(i)
            ' Keeps the same position, or moves to the new last item when the last one was
            ' deleted.
            If LST.Items.Count > 0 Then LST.SelectedIndex = Math.Min(i, LST.Items.Count - 1)
        End If
        If LST.Items.Count = 0 Then
            LST.Enabled = False
            GRB.Enabled = False
        End If

    End Sub

    Private Sub TXT_DailyNameValidated(sender As Object, e As EventArgs) Handles TXT_DailyName.Validated
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        ' Reads Text from the late-bound sender, then refreshes the list caption to match.
        OP.Levels(i).Name = sender.Text
        LST.Items(i) = OP.Levels(i).Name
    End Sub

    ''' <summary>
    ''' The index is recorded in UserDeletingRow because the row is already gone by the time
    ''' UserDeletedRow fires.
    ''' </summary>
    Dim DeletingRowIndex As Integer = -1

    Private Sub DGV_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        DeletingRowIndex = e.Row.Index
    End Sub

    Private Sub DGV_DeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV.UserDeletedRow
        If IsUpdating Then Exit Sub
        Dim id As Integer = LST.SelectedIndex
        Dim it As Integer = DeletingRowIndex
        OP.Levels(id).TimeLevels.RemoveAt(it)
    End Sub

    Private Sub DGV_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV.UserAddedRow
        If IsUpdating Then Exit Sub

        Dim id As Integer = LST.SelectedIndex
        ' e.Row is the fresh new-row placeholder, so the row the user started is the one above it.
        Dim it As Integer = e.Row.Index - 1
        Dim iL As Integer = OP.Levels(id).TimeLevels.Count - 1
        Dim li As New SubwayServiceLevel
        ' The first band runs midnight to midnight of the next day, with a 5-minute frequency.
        If iL < 0 Then
            li.TimeStart = New DateTime
            li.TimeEnd = li.TimeStart.AddHours(24.0)
            li.TrainFrequencyMin = 5.0
        Else
            ' Later bands copy the last band and start at its end time of day, lasting one hour.
            ' For example, after 08:00–10:00 the new band is 10:00–11:00.
            li = OP.Levels(id).TimeLevels.Item(iL).Clone
            li.TimeStart = DateTime.FromOADate(0).Add(li.TimeEnd.TimeOfDay)
            li.TimeEnd = li.TimeStart.AddHours(1.0)
        End If
        OP.Levels(id).TimeLevels.Add(li)
        ' Writes the defaults into the row the user just began.
        UpdateDGVrow(DGV, li, it)
    End Sub

End Class
End Namespace
