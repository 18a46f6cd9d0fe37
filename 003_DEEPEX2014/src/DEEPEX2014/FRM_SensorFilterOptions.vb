' A modal options dialog for how sensors are drawn on the site plan. The constructor loads the
' current settings from the shared DrawSiteMasterPlan and MyViewFltrs state and shows the form.
' After the form closes, it copies the controls back into that state only if OK was pressed. The
' slider handlers write the elevation or depth limits straight into MyViewFltrs while the user
' drags, so those changes stay even after Cancel.
Namespace DEEPEX2014
Public Class FRM_SensorFilterOptions
    ''' <summary>
    ''' Set only by the OK button and tested after ShowDialog returns, so it decides whether the
    ''' control values are written back.
    ''' </summary>
    Public GetVals As Boolean
    Public Sub New()
        InitializeComponent()
        InitSensorFilterOpts()
        UpdateFRM()
        ' ShowDialog blocks until OK or Cancel hides the form, so GetFRM reads the controls only
        ' after the user has finished.
        Me.ShowDialog()
        If GetVals Then
            GetFRM()
        End If
    End Sub
    Private Sub InitSensorFilterOpts()
        LAB_L1.Text = MySite.GeneralInfo.UnitL
        LAB_L2.Text = MySite.GeneralInfo.UnitL
        ' This default is replaced by UpdateFRM, which runs next and loads the stored view mode.
        CBX_VIEW_FILTER.SelectedIndex = 0
        If DrawSiteMasterPlan.CHAN_TYPES IsNot Nothing Then
            ' The stored values are item positions in the checklist, the same form that
            ' GetListOfCheckedIndexes produces.
            For Each I As Integer In DrawSiteMasterPlan.CHAN_TYPES
                CHK_LIST_CHAN_TYPE.SetItemChecked(I, True)
            Next
        End If
    End Sub

    Private Sub UpdateFRM()
        CHK_SHOW_TILTS.Checked = DrawSiteMasterPlan.ShowTilts
        CHK_SHOW_ALERT_STATUS.Checked = DrawSiteMasterPlan.ShowAlerts
        CBX_VIEW_FILTER.SelectedIndex = MyViewFltrs.VIEW_MODE
        ' Changing the index raises CBX_SENSOR_CONTOURS_SelectedIndexChanged, which sets which
        ' option controls are visible for the loaded value.
        CBX_SENSOR_CONTOURS.SelectedIndex = DrawSiteMasterPlan.SENSOR_CONTOURS
        CBX_SENSOR_RESULT_VIEW_OPTS.SelectedIndex = DrawSiteMasterPlan.SENSOR_RESULT_VIEW_OPTS
        CBX_SENSOR_PROCESSED_RESULT.SelectedIndex = DrawSiteMasterPlan.Sensor_Processed_Result
    End Sub

    Private Sub GetFRM()
        DrawSiteMasterPlan.ShowTilts = CHK_SHOW_TILTS.Checked
        DrawSiteMasterPlan.ShowAlerts = CHK_SHOW_ALERT_STATUS.Checked
        MyViewFltrs.VIEW_MODE = CBX_VIEW_FILTER.SelectedIndex
        DrawSiteMasterPlan.SENSOR_CONTOURS = CBX_SENSOR_CONTOURS.SelectedIndex
        DrawSiteMasterPlan.SENSOR_RESULT_VIEW_OPTS = CBX_SENSOR_RESULT_VIEW_OPTS.SelectedIndex
        DrawSiteMasterPlan.Sensor_Processed_Result = CBX_SENSOR_PROCESSED_RESULT.SelectedIndex
        Select Case CBX_VIEW_FILTER.SelectedIndex
            Case 0

            ' Both filter modes reuse the same text boxes. In depth mode the min box feeds
            ' DepthMax and the max box feeds DepthMin. CDbl throws if the text is not numeric.
            Case 1
                MyViewFltrs.ElevMin = CDbl(TXT_EL_MIN.Text)
                MyViewFltrs.ElevMax = CDbl(TXT_EL_MAX.Text)
            Case 2
                MyViewFltrs.DepthMax = CDbl(TXT_EL_MIN.Text)
                MyViewFltrs.DepthMin = CDbl(TXT_EL_MAX.Text)
        End Select
        ' Stores Nothing rather than an empty list when no channel type is ticked, which
        ' InitSensorFilterOpts checks for.
        DrawSiteMasterPlan.CHAN_TYPES = GetListOfCheckedIndexes(CHK_LIST_CHAN_TYPE)

    End Sub
    Private Sub BTN_VIEW_FLTRS_REFRESH_Click(sender As Object, e As EventArgs) Handles BTN_VIEW_FLTRS_REFRESH.Click

    End Sub

    Private Sub TRCK_EL_MIN_Scroll(sender As Object, e As EventArgs) Handles TRCK_EL_MIN.Scroll
        Select Case CBX_VIEW_FILTER.SelectedIndex
            Case 0

            Case 1
                TXT_EL_MIN.Text = TRCK_EL_MIN.Value
                MyViewFltrs.ElevMin = TRCK_EL_MIN.Value
            Case 2
                Dim M As Double = TRCK_EL_MIN.Value

                ' Depth mode reverses the slider. With Minimum 0, Maximum 100 and Value 30, the
                ' shown depth is 100 - 30 + 0 = 70.
                TXT_EL_MIN.Text = TRCK_EL_MIN.Maximum - TRCK_EL_MIN.Value + TRCK_EL_MIN.Minimum
                MyViewFltrs.DepthMax = TRCK_EL_MIN.Maximum - TRCK_EL_MIN.Value + TRCK_EL_MIN.Minimum
        End Select

    End Sub

    Private Sub TRCK_MAX_EL_Scroll(sender As Object, e As EventArgs) Handles TRCK_MAX_EL.Scroll
        Select Case CBX_VIEW_FILTER.SelectedIndex
            Case 0

            Case 1
                TXT_EL_MAX.Text = TRCK_MAX_EL.Value
                MyViewFltrs.ElevMax = TRCK_MAX_EL.Value
            Case 2
                ' The max slider uses the same reversal as the min slider, here feeding DepthMin.
                TXT_EL_MAX.Text = TRCK_MAX_EL.Maximum - TRCK_MAX_EL.Value + TRCK_MAX_EL.Minimum
                MyViewFltrs.DepthMin = TRCK_MAX_EL.Maximum - TRCK_MAX_EL.Value + TRCK_MAX_EL.Minimum

        End Select
    End Sub

    Private Sub CBX_SENSOR_CONTOURS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SENSOR_CONTOURS.SelectedIndexChanged
        ' Index 0 hides all three option controls. Indexes 1 to 3 show the channel list and view
        ' options. Only index 4 also shows the processed-result box.
        Select Case CBX_SENSOR_CONTOURS.SelectedIndex
            Case 0
                CHK_LIST_CHAN_TYPE.Visible = False
                CBX_SENSOR_PROCESSED_RESULT.Visible = False
                CBX_SENSOR_RESULT_VIEW_OPTS.Visible = False

            Case 1
                CHK_LIST_CHAN_TYPE.Visible = True
                CBX_SENSOR_PROCESSED_RESULT.Visible = False
                CBX_SENSOR_RESULT_VIEW_OPTS.Visible = True
            Case 2
                CHK_LIST_CHAN_TYPE.Visible = True
                CBX_SENSOR_PROCESSED_RESULT.Visible = False
                CBX_SENSOR_RESULT_VIEW_OPTS.Visible = True
            Case 3
                CHK_LIST_CHAN_TYPE.Visible = True
                CBX_SENSOR_PROCESSED_RESULT.Visible = False
                CBX_SENSOR_RESULT_VIEW_OPTS.Visible = True

            Case 4
                CHK_LIST_CHAN_TYPE.Visible = True
                CBX_SENSOR_PROCESSED_RESULT.Visible = True
                CBX_SENSOR_RESULT_VIEW_OPTS.Visible = True

        End Select
    End Sub
    ''' <summary>
    ''' Walks every item in order and collects the positions of the ticked ones, so the result is in
    ''' ascending order.
    ''' </summary>
    Private Function GetListOfCheckedIndexes(ByRef c As CheckedListBox) As List(Of Integer)
        Dim InList As New List(Of Integer)
        For I As Integer = 0 To c.Items.Count - 1

            If c.GetItemChecked(I) Then
                InList.Add(I)

            End If
        Next
        If InList.Count > 0 Then Return InList Else Return Nothing
    End Function
    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click

        ' Hiding the form ends ShowDialog in the constructor, which then sees GetVals set and
        ' calls GetFRM.
        GetVals = True
        Me.Hide()


    End Sub
    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        ' GetVals stays False here, so GetFRM is skipped and the stored settings keep their
        ' earlier values.
        Me.Hide()
    End Sub
End Class
End Namespace
