' Keeps a sensor editing form and the selected sensor's record in step. SelectedIndexChanged and
' CheckedChanged handlers only show, hide or enable panels, while Validated, Click and
' SelectionChangeCommitted handlers write the edited value into MyS.Sensors at the position
' selected in LST_SENSORS, and do nothing when no sensor is selected. The alert grid mirrors the
' sensor's AlertTags list row by row, so a grid row and a list entry belong together only while
' they sit at the same index. A reset button recomputes channel coordinates and reloads the
' coordinate boxes.
Imports System.Windows.Forms

Imports GeometryLib
Imports TopoMarkMapProjections
Imports DEEPEX2014.MOD_TiltMeter

Namespace DEEPEX2014
Partial Public Class FRM_SensorCollection
    Inherits System.Windows.Forms.Form


#Region ":: channel conversion factors"

    ''' <summary>
    ''' The flags start as False, so each case switches on only its own panels, and any index
    ''' outside 0 to 2, such as -1 with nothing selected, hides all five panels. Case 0 shows the
    ''' conversion factor, case 1 the conversion factor and offset, and case 2 the a1, b1, c1 and
    ''' offset panels.
    ''' </summary>
    Private Sub CBX_EQ_TYPE_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_EQ_TYPE.SelectedIndexChanged
        Dim FLAG_SHOW_CONV_FACTOR As Boolean
        Dim FLAG_SHOW_A1, FLAG_SHOW_B1, FLAG_SHOW_K As Boolean
        Dim FLAG_SHOW_C1 As Boolean
        Dim FLAG_SHOW_OFFSET As Boolean

        Select Case Me.CBX_EQ_TYPE.SelectedIndex
            Case 0
                FLAG_SHOW_CONV_FACTOR = True
            Case 1
                FLAG_SHOW_CONV_FACTOR = True
                FLAG_SHOW_K = True
                FLAG_SHOW_OFFSET = True
            Case 2
                FLAG_SHOW_A1 = True
                FLAG_SHOW_B1 = True
                FLAG_SHOW_C1 = True
                FLAG_SHOW_OFFSET = True
        End Select

        Me.PAN_a1.Visible = FLAG_SHOW_A1
        Me.PAN_B1.Visible = FLAG_SHOW_B1
        Me.PAN_C1.Visible = FLAG_SHOW_C1
        Me.PAN_CONV_FACTOR.Visible = FLAG_SHOW_CONV_FACTOR
        Me.PAN_OFFSET.Visible = FLAG_SHOW_OFFSET
    End Sub

    ''' <summary>
    ''' The same steps are repeated for b1, c1, K, Offset, Depth and ParentChannelName below: clear
    ''' the error, find the selected sensor, and store the text with an empty box saved as "0".
    ''' </summary>
    Private Sub TXT_a1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_a1.Validated
        Dim indice As Integer

        ' The error is cleared before the selection check, so a message on this box goes away even
        ' when no sensor is selected.
        Me.ErrorProvider1.SetError(sender, "")

        indice = Me.LST_SENSORS.SelectedIndex
        If indice < 0 Then Exit Sub

        Dim LOC_VAL As String

        ' Sender is typed Object, so this Text lookup is late bound and relies on Option Strict
        ' being off.
        LOC_VAL = sender.text
        If LOC_VAL = "" Then
            LOC_VAL = "0"
        End If

        ' The string is assigned to a1 as is, so any conversion depends on how a1 is declared.
        Me.MyS.Sensors(indice).a1 = LOC_VAL
    End Sub

    Private Sub TXT_b1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_B1.Validated
        Dim indice As Integer

        Me.ErrorProvider1.SetError(sender, "")

        indice = Me.LST_SENSORS.SelectedIndex
        If indice < 0 Then Exit Sub

        Dim LOC_VAL As String

        LOC_VAL = sender.text
        If LOC_VAL = "" Then
            LOC_VAL = "0"
        End If

        Me.MyS.Sensors(indice).b1 = LOC_VAL
    End Sub

    Private Sub TXT_c1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_C1.Validated
        Dim indice As Integer

        Me.ErrorProvider1.SetError(sender, "")

        indice = Me.LST_SENSORS.SelectedIndex
        If indice < 0 Then Exit Sub

        Dim LOC_VAL As String

        LOC_VAL = sender.text
        If LOC_VAL = "" Then
            LOC_VAL = "0"
        End If

        Me.MyS.Sensors(indice).c1 = LOC_VAL
    End Sub

    Private Sub TXT_k_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_K.Validated
        Dim indice As Integer

        Me.ErrorProvider1.SetError(sender, "")

        indice = Me.LST_SENSORS.SelectedIndex
        If indice < 0 Then Exit Sub

        Dim LOC_VAL As String

        LOC_VAL = sender.text
        If LOC_VAL = "" Then
            LOC_VAL = "0"
        End If

        Me.MyS.Sensors(indice).K = LOC_VAL
    End Sub

    Private Sub TXT_offset_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_OFFSET.Validated
        Dim indice As Integer

        Me.ErrorProvider1.SetError(sender, "")

        indice = Me.LST_SENSORS.SelectedIndex
        If indice < 0 Then Exit Sub

        Dim LOC_VAL As String

        LOC_VAL = sender.text
        If LOC_VAL = "" Then
            LOC_VAL = "0"
        End If

        Me.MyS.Sensors(indice).Offset = LOC_VAL
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted is raised only when the user picks an entry, not when SelectedIndex
    ''' is set in code, so loading a sensor into the combo does not write back over its
    ''' ConversionTypeEquation.
    ''' </summary>
    Private Sub CBX_EQ_TYPE_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles CBX_EQ_TYPE.SelectionChangeCommitted
        Dim indice As Integer
        indice = Me.LST_SENSORS.SelectedIndex
        If indice < 0 Then Exit Sub

        Me.MyS.Sensors(indice).ConversionTypeEquation = Me.CBX_EQ_TYPE.SelectedIndex

    End Sub

#End Region

#Region ":: connection type"

    Private Sub CHK_Login_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Login.CheckedChanged
        Me.PAN_AUTHENTICATE.Visible = Me.CHK_Login.Checked
    End Sub

    Private Sub CBX_CONNECTION_TYPE_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_CONNECTION_TYPE.SelectedIndexChanged
        Dim FLAG_ACCESS_PASS As Boolean
        Dim FLAG_ACCESS_FILE As Boolean
        Dim FLAG_YIELDPOINT_TYP As Boolean

        ' Subtracting 1 lines up list positions with CONNECTION_TYPE values, so list entry 0
        ' becomes -1. None and LOCAL_FILE show the file panel, AGD3000 shows the access panel, and
        ' Yieldpoint also shows its type panel. Any value that matches no case hides all three.
        Select Case Me.CBX_CONNECTION_TYPE.SelectedIndex - 1 'we do -1 because the first entry of the list is none

            Case CONNECTION_TYPE.None
                FLAG_ACCESS_FILE = True

            Case CONNECTION_TYPE.LOCAL_FILE
                FLAG_ACCESS_FILE = True

            Case CONNECTION_TYPE.AGD3000
                FLAG_ACCESS_PASS = True

            Case CONNECTION_TYPE.Yieldpoint
                FLAG_ACCESS_PASS = True
                FLAG_YIELDPOINT_TYP = True

        End Select

        Me.PAN_ACCESS_PASS.Visible = FLAG_ACCESS_PASS
        Me.PAN_FILE_CONNECT.Visible = FLAG_ACCESS_FILE
        Me.PAN_YIELDPOINT_TYP.Visible = FLAG_YIELDPOINT_TYP

    End Sub

#End Region

#Region ":: Depth"

    Private Sub CHK_HasDepth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_HasDepth.CheckedChanged
        Me.PAN_DEPTH.Visible = Me.CHK_HasDepth.Checked
    End Sub

    ''' <summary>
    ''' CheckedChanged above only toggles the panel, and it also fires when the box is set in code.
    ''' This Click handler stores the flag only on a user click. By the time Click is raised the box
    ''' has already toggled, so Checked holds the new state.
    ''' </summary>
    Private Sub CHK_HasDepth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_HasDepth.Click
        Dim indice As Integer

        indice = Me.LST_SENSORS.SelectedIndex
        If indice < 0 Then Exit Sub

        With Me.MyS.Sensors(indice)
            .HasDepth = Me.CHK_HasDepth.Checked
        End With

    End Sub

    Private Sub TXT_DEPTH_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_DEPTH.Validated
        Dim indice As Integer

        Me.ErrorProvider1.SetError(sender, "")

        indice = Me.LST_SENSORS.SelectedIndex
        If indice < 0 Then Exit Sub

        Dim LOC_VAL As String

        LOC_VAL = sender.text
        If LOC_VAL = "" Then
            LOC_VAL = "0"
        End If

        Me.MyS.Sensors(indice).Depth = LOC_VAL

    End Sub

#End Region

#Region ":: Channel"

    Private Sub CHK_HasParent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_HasParent.CheckedChanged
        Me.TXT_ParentChannelName.Visible = Me.CHK_HasParent.Checked
    End Sub

    ''' <summary>
    ''' As with the depth box, Click alone writes HasParentChannel, so setting the box in code does
    ''' not change the sensor.
    ''' </summary>
    Private Sub CHK_HasParent_Clicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_HasParent.Click
        Dim indice As Integer

        indice = Me.LST_SENSORS.SelectedIndex
        If indice < 0 Then Exit Sub

        With Me.MyS.Sensors(indice)
            .HasParentChannel = Me.CHK_HasParent.Checked
        End With
    End Sub

    Private Sub TXT_ParentChannelName_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_ParentChannelName.Validated
        Dim indice As Integer

        Me.ErrorProvider1.SetError(sender, "")

        indice = Me.LST_SENSORS.SelectedIndex
        If indice < 0 Then Exit Sub

        Dim LOC_VAL As String

        LOC_VAL = sender.text
        ' An empty parent name is stored as "0", the same default the numeric boxes use.
        If LOC_VAL = "" Then
            LOC_VAL = "0"
        End If

        Me.MyS.Sensors(indice).ParentChannelName = LOC_VAL

    End Sub

    Private Sub CHK_EDITNODEID_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_EDITNODEID.CheckedChanged
        Me.PAN_NODEID.Enabled = Me.CHK_EDITNODEID.Checked
    End Sub
#End Region

    ''' <summary>
    ''' Rows are tied to AlertTags by position, so removing row n removes tag n. The new row
    ''' placeholder has no tag and is skipped. The updating flag stops this from firing while the
    ''' grid is filled in code.
    ''' </summary>
    Public Sub DGV_Channel_Alerts_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_Channel_Alerts.UserDeletingRow
        If DGV_Sensor_AlertsIsUpdating Then Exit Sub

        Dim indice_sensor As Integer = Me.LST_SENSORS.SelectedIndex
        If indice_sensor < 0 Then Exit Sub

        Dim indice_remove As Integer = e.Row.Index
        If DGV_Channel_Alerts.Rows(indice_remove).IsNewRow = True Then Exit Sub

        ' If RemoveAt fails, for example because the list is shorter than the grid, the exception
        ' is swallowed and e.Cancel stays False, so the row is still deleted.
        Try
            Me.MyS.Sensors(indice_sensor).AlertTags.RemoveAt(indice_remove)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This runs on CellValidating, before the edit is committed, so it reads the pending
    ''' FormattedValue. With no sensor selected it cancels validation, which keeps the cell in edit.
    ''' </summary>
    Public Sub DGV_Channel_Alerts_CellValueValidated(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV_Channel_Alerts.CellValidating
        If DGV_Sensor_AlertsIsUpdating Then Exit Sub

        Dim r As Integer

        If Me.DGV_Channel_Alerts.Rows.Count = 0 Then Exit Sub

        Dim J As Integer = Me.LST_SENSORS.SelectedIndex
        If J < 0 Then
            e.Cancel = True
            Exit Sub
        End If

        r = e.RowIndex


        ' The text before the first colon is taken as an index into SensorAlerts, so a value
        ' beginning "3:" selects SensorAlerts.Item(3).
        Dim split_Word As String() = e.FormattedValue.ToString.Split({":"c})

        Dim index_Alerts As Integer = CInt(split_Word(0))

        If MyS.Sensors(J).AlertTags Is Nothing Then
            Exit Sub
        End If
        If MyS.Sensors(J).AlertTags.Count = 0 Then Exit Sub

        ' A row at or beyond the end of AlertTags has no matching tag, so nothing is written.
        If r > MyS.Sensors(J).AlertTags.Count - 1 Then Exit Sub

        MyS.Sensors(J).AlertTags(r) = MOD_TiltMeter.SensorAlerts.Item(index_Alerts).TAG

    End Sub

    ''' <summary>
    ''' The list and the grid grow together. The new tag defaults to SensorAlerts item 0, and the
    ''' new row shows the first combo item to match.
    ''' </summary>
    Private Sub BTN_ADD_CHAN_ALERT_Click(sender As Object, e As EventArgs) Handles BTN_ADD_CHAN_ALERT.Click
        Dim J As Integer = Me.LST_SENSORS.SelectedIndex
        If J < 0 Then Exit Sub

        Dim S As String = MOD_TiltMeter.SensorAlerts.Item(0).TAG
        MyS.Sensors(J).AlertTags.Add(S)

        Me.DGV_Channel_Alerts.Rows.Add()
        ' J is reused here as the index of the last grid row, which is where the new value is
        ' written.
        J = Me.DGV_Channel_Alerts.Rows.Count - 1
        Me.DGV_Channel_Alerts(0, J).Value = Me.COL_CHANNEL_ALERTS.Items(0)

    End Sub

    Private Sub BTN_RESET_COORD_CHANNEL_Click(sender As Object, e As EventArgs) Handles BTN_RESET_COORD_CHANNEL.Click
        Dim MSG As String = "Would you like to reset coordinates for all channels?"
        Dim indice As Integer = LST_SENSORS.SelectedIndex
        If indice < 0 Then Exit Sub

        ' Yes recomputes coordinates for every channel, and No recomputes them only for the
        ' selected sensor.
        If MsgBox(MSG, MsgBoxStyle.YesNo, "SiteMaster: Set channel coordinates") = vbYes Then

            Call MyS.SetAllSensorChannelCoordinates(Project3D.GeneralInfo)
        Else

            Call MyS.SetSensorChannelCoordinates(MyS.Sensors(indice), Project3D.GeneralInfo)
        End If

        ' Both branches can change the selected sensor, so its coordinates and HasCoordinates are
        ' read back into the boxes afterwards.
        TXT_SENS_LAT.Text = MyS.Sensors(indice).LAT
        TXT_SENS_LONG.Text = MyS.Sensors(indice).LNG
        TXT_SENS_X.Text = MyS.Sensors(indice).x
        TXT_SENS_Y.Text = MyS.Sensors(indice).y
        TXT_SENS_Z.Text = MyS.Sensors(indice).z
        CHK_HAS_COORD.Checked = MyS.Sensors(indice).HasCoordinates
    End Sub

End Class
End Namespace
