' Edits a SensorCollection through a clone: the constructor copies the passed object into MyS,
' fills the controls from it with UpdateFRM and shows the form modally, and only when OK has set
' GetVals does GetFRM copy the control values back into the passed object. Collection-level fields
' live only in the controls until GetFRM, but each channel edit is written straight into
' MyS.Sensors at the index selected in LST_SENSORS, so that list and MyS.Sensors must stay in the
' same order. Alerts appear as "index: name" strings built from SensorAlerts and are mapped back
' to tags by their position in the column's item list. Several combo boxes hold a stored value
' plus one, so a stored -1 selects the first item.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MOD_TiltMeter
Namespace DEEPEX2014
Partial Public Class FRM_SensorCollection
    Inherits System.Windows.Forms.Form

    Public Sub New(ByRef o As Object)
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Call InitializeComponent()
        ' The clone is late bound because the parameter is Object; all channel edits go to this
        ' copy, so the caller's object is untouched unless OK is pressed.
        MyS = o.Clone
        Call UpdateFRM(MyS)
        ' Blocks until OK or Cancel hides the form; only OK sets GetVals.
        ShowDialog()
        If GetVals = True Then
            Call GetFRM(o)
        End If
    End Sub

    Private Sub UpdateFRM(ByRef o As SensorCollection)
        ' All seven depth labels show the site's depth unit.
        L1.Text = MOD_InclinoViewer.UnitDescribeString(MySite.UnitsDepth)
        L2.Text = L1.Text
        L3.Text = L1.Text
        L4.Text = L1.Text
        L5.Text = L1.Text
        L6.Text = L1.Text
        L7.Text = L1.Text
        Dim c As Integer = -1

        ' Both alert columns get the same "position: name" strings, so an item's index in either
        ' list equals the alert's index in SensorAlerts, e.g. the third alert becomes "2: name" at
        ' item index 2; GetFRM relies on this.
        For Each alert In SensorAlerts
            c += 1
            COL_ALERTS.Items.Add(c.ToString + ": " + alert.NAME)
            COL_CHANNEL_ALERTS.Items.Add(c.ToString + ": " + alert.NAME)
        Next

        TXT_NAME.Text = o.Name
        TXT_ID.Text = o.ID
        TXT_NodeID.Text = o.NodeID
        TXT_GatewayID.Text = o.GatewayID
        TXT_LocalFileName.Text = o.LocalFileID
        TXT_TIMEZONE.Text = o.TimeZone
        ' Stored format is offset by one, e.g. InputFormat -1 selects item 0.
        CBX_InputFormat.SelectedIndex = o.InputFormat + 1
        CBX_Type.SelectedIndex = o.GeneralType
        CHK_IsActive.Checked = o.IsActive
        TXT_LAT.Text = o.LAT
        TXT_Longitude.Text = o.LNG
        TBX_Xpos.Text = o.x
        TBX_Ypos.Text = o.y
        TBX_Zpos.Text = o.Z
        CBX_Marker.SelectedIndex = o.MyMarker
        ' The marker size is matched against the list by value rather than by index.
        Call UpdateCBXListtoMatchValue(CBX_MarkerSize, o.MyMarkerSize)
        BTN_Color.BackColor = o.MyColor
        LST_SENSORS.Items.Clear()
        For Each mysensors In o.Sensors
            LST_SENSORS.Items.Add(mysensors.Name)
        Next
        If LST_SENSORS.Items.Count > 0 Then LST_SENSORS.SelectedIndex = 0
        CBX_CONNECTION_TYPE.SelectedIndex = o.CONNECTION_TYPE + 1
        CHK_Login.Checked = o.RequiresLogin
        TXT_USER.Text = o.UserID
        TXT_PASS.Text = o.Pass
        TXT_URL.Text = o.RemoteFileURL
        TXT_Dip.Text = o.dip
        TXT_Azimuth.Text = o.Azimuth
        Dim cnt As Integer
        Dim ss As New List(Of String)
        ' Items are appended without clearing, so this relies on UpdateFRM being called once per
        ' form, as the constructor does.
        ss = SensorCollection.ReturnYieldPointDescriptionList()
        For Each s In ss
            CBX_YIELDPOINT_TYPE.Items.Add(s)
        Next
        CBX_YIELDPOINT_TYPE.SelectedIndex = o.YieldPointInstrumentType
        TXT_Elastic_Limit_Fce.Text = o.elastic_limit_fce
        TXT_elastic_limit_pct.Text = o.elastic_limit_pct
        TXT_plastic_Limit_Fce.Text = o.plastic_limit_fce
        TXT_Plastic_Limit_PCT.Text = o.plastic_limit_pct
        TXT_Ultimate_limit_Fce.Text = o.ultimate_limit_fce
        TXT_Ultimate_limit_pct.Text = o.ultimate_limit_pct
        LAB_F1.Text = MySite.GeneralInfo.UnitF
        LAB_F2.Text = MySite.GeneralInfo.UnitF
        LAB_F3.Text = MySite.GeneralInfo.UnitF
        cnt = -1
        Dim _cnt As Integer = -1
        ' Rows are added only for tags found in SensorAlerts, and cnt advances only then, so tags
        ' [A, unknown, B] give rows 0 and 1 holding A and B.
        For Each a In o.AlertTags
            _cnt = SensorChannelAlert.ReturnIndexFromTag(SensorAlerts, a)
            If _cnt >= 0 Then
                cnt += 1
                DGV_ALERTS.Rows.Add()
                DGV_ALERTS(0, cnt).Value = COL_ALERTS.Items(_cnt)
            End If
        Next
        ' With no alerts defined there are no items to pick, so the grid is disabled.
        If SensorAlerts.Count = 0 Then
            DGV_ALERTS.Enabled = False
        End If

    End Sub


    Private Sub UpdateChannelFRM(ByRef s As SensorChannel)
        ' Raised for the whole refill and lowered only at the end of this method.
        DGV_Sensor_AlertsIsUpdating = True
        TXT_ChannelNumber.Text = s.ChannelNumber
        TXT_CHANNEL_HEADER_COLUMN_READ.Text = s.HEADER_COLUMN_READ
        TXT_CHANNEL_NAME.Text = s.Name
        TXT_Units.Text = s.UNITS
        TXT_UnitsRaw.Text = s.UNITS_RAW
        TXT_HEADER_TYPE_VALUE.Text = s.HEADER_TYPE_VALUE_READ
        CHK_CHANNEL_IsActive.Checked = s.IsActive
        CHK_UseConversion.Checked = s.UseConversionFactor
        TXT_ConversionFactor.Text = s.ConversionFactor
        CBX_CHANNEL_TYPE.SelectedIndex = s.TYPE + 1
        TXT_SENS_LAT.Text = s.LAT
        TXT_SENS_LONG.Text = s.LNG
        TXT_SENS_X.Text = s.x
        TXT_SENS_Y.Text = s.y
        TXT_SENS_Z.Text = s.Z
        ' Clamps a stored marker index beyond the list to the last item and writes it back into
        ' the channel, e.g. 9 with six styles becomes 5; negative values pass unchanged.
        s.MyMarker = Math.Min(s.MyMarker, (CBX_SENSOR_MARKER_STYLE.Items.Count - 1))
        CBX_SENSOR_MARKER_STYLE.SelectedIndex = s.MyMarker
        UpdateCBXListtoMatchValue(CBX_SENSOR_MARKER_SIZE, s.MyMarkerSize)
        BTN_SENSOR_COLOR.BackColor = s.MyColor
        CHK_SENSOR_STYLE.Checked = s.HasGraphSettings
        CHK_CUSTOM_INIT.Checked = s.UseCustomInitialValue
        TXT_USER_INIT_VAL.Text = s.CustomInitialValue
        TXT_DIRECTION.Text = s.DIRECTION
        ' Types 1, 2, 3 and 5 show the direction panel; every other type hides it. The combo shows
        ' TYPE + 1, so these are stored values, not list positions.
        Select Case s.TYPE
            Case 1, 2
                PAN_DIRECTION.Visible = True
            Case 3
                PAN_DIRECTION.Visible = True
            Case 5
                PAN_DIRECTION.Visible = True
            Case Else
                PAN_DIRECTION.Visible = False
        End Select
        CBX_EQ_TYPE.SelectedIndex = s.ConversionTypeEquation
        TXT_a1.Text = s.a1
        TXT_B1.Text = s.b1
        TXT_C1.Text = s.c1
        TXT_OFFSET.Text = s.Offset
        TXT_K.Text = s.k
        CHK_HasDepth.Checked = s.HasDepth
        TXT_DEPTH.Text = s.Depth
        CHK_HasParent.Checked = s.HasParentChannel
        TXT_ParentChannelName.Text = s.ParentChannelName
        CHK_HAS_COORD.Checked = s.HasCoordinates

        Dim cnt As Integer = -1
        Dim _cnt As Integer = -1

        ' Cleared first because this runs on every channel selection change, unlike the collection
        ' grid which is filled once.
        DGV_Channel_Alerts.Rows.Clear()
        For Each a In s.AlertTags
            _cnt = SensorChannelAlert.ReturnIndexFromTag(SensorAlerts, a)
            If _cnt >= 0 Then
                cnt += 1
                DGV_Channel_Alerts.Rows.Add()
                ' Stored as a string here, whereas UpdateFRM stores the item itself; GetFRM looks
                ' cell values up with IndexOf on COL_ALERTS only.
                DGV_Channel_Alerts(0, cnt).Value = COL_CHANNEL_ALERTS.Items(_cnt).ToString
            End If
        Next

        ' Both the grid and its options panel are disabled when no alerts exist.
        If SensorAlerts.Count = 0 Then
            DGV_Channel_Alerts.Enabled = False
            PAN_CHAN_ALER_OPT.Enabled = False
        End If

        DGV_Sensor_AlertsIsUpdating = False
    End Sub

    Private Sub GetFRM(ByRef o As SensorCollection)
        o.Name = TXT_NAME.Text
        o.ID = TXT_ID.Text
        o.NodeID = TXT_NodeID.Text
        o.GatewayID = TXT_GatewayID.Text
        o.LocalFileID = TXT_LocalFileName.Text
        o.TimeZone = TXT_TIMEZONE.Text
        ' Reverses the plus-one offset used in UpdateFRM.
        o.InputFormat = CBX_InputFormat.SelectedIndex - 1
        o.GeneralType = CBX_Type.SelectedIndex
        o.IsActive = CHK_IsActive.Checked
        o.LAT = TXT_LAT.Text
        o.LNG = TXT_Longitude.Text
        o.x = TBX_Xpos.Text
        o.y = TBX_Ypos.Text
        o.Z = TBX_Zpos.Text
        o.MyMarker = CBX_Marker.SelectedIndex
        ' Requires a selected marker size; the size is stored as text.
        o.MyMarkerSize = CBX_MarkerSize.SelectedItem.ToString
        o.MyColor = BTN_Color.BackColor

        o.CONNECTION_TYPE = CBX_CONNECTION_TYPE.SelectedIndex - 1
        o.RequiresLogin = CHK_Login.Checked
        o.UserID = TXT_USER.Text
        o.Pass = TXT_PASS.Text
        o.RemoteFileURL = TXT_URL.Text

        o.Azimuth = TXT_Azimuth.Text
        o.dip = TXT_Dip.Text
        ' The original's channel list is replaced by clones of the edited channels, so the caller
        ' never shares channel objects with MyS.
        o.Sensors.Clear()
        For Each mysensors In MyS.Sensors
            o.Sensors.Add(mysensors.Clone)
        Next
        o.YieldPointInstrumentType = CBX_YIELDPOINT_TYPE.SelectedIndex
        ' These conversions have already succeeded in BTN_Ok_Click, which is the only path that
        ' sets GetVals.
        o.elastic_limit_fce = CDbl(TXT_Elastic_Limit_Fce.Text)
        o.elastic_limit_pct = CDbl(TXT_elastic_limit_pct.Text)
        o.plastic_limit_fce = CDbl(TXT_plastic_Limit_Fce.Text)
        o.plastic_limit_pct = CDbl(TXT_Plastic_Limit_PCT.Text)
        o.ultimate_limit_fce = CDbl(TXT_Ultimate_limit_Fce.Text)
        o.ultimate_limit_pct = CDbl(TXT_Ultimate_limit_pct.Text)

        Dim cnt As Integer
        o.AlertTags.Clear()
        cnt = -1

        ' Tags are rebuilt from scratch in grid order; duplicates are kept.
        For i As Integer = 0 To DGV_ALERTS.Rows.Count - 1

            ' Skips the grid's blank entry row.
            If DGV_ALERTS.Rows(i).IsNewRow = False Then
                ' The cell text's position in COL_ALERTS equals the SensorAlerts index; text that
                ' matches no item gives -1 and is dropped.
                cnt = COL_ALERTS.Items.IndexOf(DGV_ALERTS(0, i).Value)
                If cnt >= 0 Then
                    Dim s As String = SensorAlerts(cnt).TAG
                    o.AlertTags.Add(s)
                End If
            End If

        Next

    End Sub

    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        ' Every field that GetFRM or the collection converts to a number must parse as Double
        ' before the dialog may close.
        For Each t As Control In {TXT_LAT, TXT_Longitude, TBX_Xpos, TBX_Ypos, TBX_Zpos, TXT_Azimuth, TXT_Dip, TXT_Elastic_Limit_Fce, TXT_elastic_limit_pct, TXT_plastic_Limit_Fce, TXT_Plastic_Limit_PCT, TXT_Ultimate_limit_Fce, TXT_Ultimate_limit_pct}
            Try
                Dim _d As Double = CDbl(t.Text)
                ErrorProvider1.SetError(t, "")
            Catch ex As Exception
                ' The first bad field is marked, reported, and the dialog stays open; fields after
                ' it are not checked until the next OK.
                ErrorProvider1.SetError(t, ex.Message)
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Exit Sub
            End Try
        Next
        ' Set only after all thirteen fields parse, so the constructor runs GetFRM only on valid
        ' input.
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        ' GetVals stays unset, so the constructor skips GetFRM and every edit made to the clone is
        ' discarded.
        Me.Hide()
    End Sub

    Private Sub CHK_UseConversion_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseConversion.CheckedChanged
        ' Shows the conversion panel only while the box is ticked, including when UpdateChannelFRM
        ' sets it.
        PAN_CONV.Visible = CHK_UseConversion.Checked

    End Sub

    ''' <summary>
    ''' A selection is required when channels exist, but the new channel is always appended at the end rather than after
    ''' the selected one.
    ''' </summary>
    Private Sub BTN_ADD_Click(sender As Object, e As EventArgs) Handles BTN_ADD.Click

        Dim _I = LST_SENSORS.SelectedIndex
        If _I < 0 AndAlso LST_SENSORS.Items.Count > 0 Then Exit Sub
        Dim newChannel As New SensorChannel
        newChannel.Name = "New sensor"
        ' MyS.Sensors and LST_SENSORS are appended together so each list index keeps pointing at
        ' the same channel.
        MyS.Sensors.Add(newChannel)
        LST_SENSORS.Items.Add(newChannel.Name)

    End Sub

    Private Sub BTN_DUPLICATE_Click(sender As Object, e As EventArgs) Handles BTN_DUPLICATE.Click

        Dim _I = LST_SENSORS.SelectedIndex

        If _I < 0 Then Exit Sub

        Dim newChannel As New SensorChannel
        ' The selected channel is cloned so the copy can be edited independently, then appended at
        ' the end under a fixed name.
        newChannel = MyS.Sensors(_I).Clone
        newChannel.Name = "New sensor"
        MyS.Sensors.Add(newChannel)
        LST_SENSORS.Items.Add(newChannel.Name)
    End Sub

    Private Sub BTN_DELETE_CHANNEL_Click(sender As Object, e As EventArgs) Handles BTN_DELETE_CHANNEL.Click
        Dim _I = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        ' Removed from both lists at the same index to keep them aligned.
        MyS.Sensors.RemoveAt(_I)
        LST_SENSORS.Items.RemoveAt(_I)
    End Sub

    Private Sub LST_SENSORS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_SENSORS.SelectedIndexChanged

        ' No selection disables the channel editor instead of showing stale values.
        If LST_SENSORS.SelectedIndex < 0 Then
            GRB_CHANNELS.Enabled = False
            Exit Sub
        End If

        GRB_CHANNELS.Enabled = True
        Dim _I = LST_SENSORS.SelectedIndex
        ' Every channel control is refilled from the selected channel in MyS.
        Call UpdateChannelFRM(MyS.Sensors(_I))

    End Sub

    Private Sub TXT_Name_Validated(sender As Object, e As EventArgs) Handles TXT_CHANNEL_NAME.Validated
        ErrorProvider1.SetError(sender, "")
        Dim _I = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        Dim _s As String = sender.text
        ' An empty name is stored as a single space, and the list entry is rewritten from the
        ' stored name so both stay identical.
        If _s = "" Then _s = " "
        MyS.Sensors(_I).Name = _s
        LST_SENSORS.Items(_I) = MyS.Sensors(_I).name
    End Sub

    Private Sub TXT_CHANNEL_NUMBER_Validated(sender As Object, e As EventArgs) Handles TXT_ChannelNumber.Validated


        ErrorProvider1.SetError(sender, "")
        Dim _I As Integer = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        Dim _s As String = sender.text
        ' The same single-space substitution applies to the channel number.
        If _s = "" Then _s = " "
        MyS.Sensors(_I).ChannelNumber = _s

    End Sub

    Private Sub TXT_CHANNEL_DESCRIBE_Validated(sender As Object, e As EventArgs) Handles TXT_CHANNEL_DESCRIBE.Validated

        ErrorProvider1.SetError(sender, "")
        Dim _I = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        ' The description is saved to the channel from this box's text.
        Dim _s As String = sender.text
        If _s = "" Then _s = " "
        MyS.Sensors(_I).Description = _s

    End Sub

    Private Sub TXT_HEADER_COL_Validated(sender As Object, e As EventArgs) Handles TXT_CHANNEL_HEADER_COLUMN_READ.Validated
        ErrorProvider1.SetError(sender, "")
        Dim _I As Integer = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        ' Unlike the name, an empty header column is stored as empty.
        Dim _s As String = sender.text
        MyS.Sensors(_I).HEADER_COLUMN_READ = _s

    End Sub

    Private Sub TXT_HEADER_TYPE_VAL_Validated(sender As Object, e As EventArgs) Handles TXT_HEADER_TYPE_VALUE.Validated
        ErrorProvider1.SetError(sender, "")
        Dim _I = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        Dim _s As String = sender.text
        MyS.Sensors(_I).HEADER_TYPE_VALUE_READ = _s
    End Sub

    Private Sub TXT_UNITS_RAW_Validated(sender As Object, e As EventArgs) Handles TXT_UnitsRaw.Validated
        ErrorProvider1.SetError(sender, "")
        Dim _I = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        Dim _s As String = sender.text
        MyS.Sensors(_I).UNITS_RAW = _s
    End Sub

    Private Sub TXT_UNITS_Validated(sender As Object, e As EventArgs) Handles TXT_Units.Validated

        ErrorProvider1.SetError(sender, "")
        Dim _I = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        Dim _s As String = sender.text
        MyS.Sensors(_I).UNITS = _s
    End Sub

    Private Sub TXT_CONVERSIONFACTOR_Validated(sender As Object, e As EventArgs) Handles TXT_ConversionFactor.Validated
        ErrorProvider1.SetError(sender, "")
        Dim _I = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        Dim _s As String = sender.text
        If _s = "" Then _s = " "
        ' The Validating handler below keeps focus here until the text parses, so this conversion
        ' only sees text that passed that check.
        MyS.Sensors(_I).ConversionFactor = CDbl(_s)

    End Sub

    Private Sub TXT_CONV_FACTOR_Validating(sender As Object, e As CancelEventArgs) Handles TXT_ConversionFactor.Validating
        Dim _d As Double
        Try
            _d = CDbl(TXT_ConversionFactor.Text)
        Catch ex As Exception
            ' Cancelling keeps focus in the box; the error mark is cleared by the Validated
            ' handler once the text parses.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try
    End Sub

    Private Sub TXT_DIRECTION_Validated(sender As Object, e As EventArgs) Handles TXT_DIRECTION.Validated
        ErrorProvider1.SetError(sender, "")
        Dim _I = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        Dim _s As String = sender.text
        If _s = "" Then _s = " "
        ' The direction is stored as a Double converted from the box's text.
        MyS.Sensors(_I).DIRECTION = CDbl(_s)

    End Sub

    Private Sub CBX_CHANNEL_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_CHANNEL_TYPE.SelectionChangeCommitted
        Dim _I = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        ' SelectionChangeCommitted fires only on user picks, not when UpdateChannelFRM sets
        ' SelectedIndex, so refilling never writes back; minus one reverses the display offset.
        MyS.Sensors(_I).TYPE = (CBX_CHANNEL_TYPE.SelectedIndex - 1)

    End Sub

    Private Sub CHK_UseConversion_Click(sender As Object, e As EventArgs) Handles CHK_UseConversion.Click
        Dim _I = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        ' Click handlers write to the channel, while CheckedChanged handlers only toggle panels;
        ' setting Checked in code raises no Click, so refilling a channel does not write it back.
        MyS.Sensors(_I).UseConversionFactor = CHK_UseConversion.Checked
    End Sub

    Private Sub CHK_CHANNEL_IsActive_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_CHANNEL_IsActive.Click
        Dim _I = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        MyS.Sensors(_I).IsActive = CHK_CHANNEL_IsActive.Checked
    End Sub

    Private Sub CHK_HAS_COORD_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_HAS_COORD.CheckedChanged
        ' Visibility follows the box for both user and programmatic changes.
        GRB_SENS_COORD.Visible = CHK_HAS_COORD.Checked
    End Sub

    Private Sub CHK_HAS_COORD_Click(sender As Object, e As EventArgs) Handles CHK_HAS_COORD.Click
        Dim _I = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        ' By the time Click runs, Checked already holds the new state.
        MyS.Sensors(_I).HasCoordinates = CHK_HAS_COORD.Checked

    End Sub

    Private Sub CHK_SENSOR_STYLE_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_SENSOR_STYLE.CheckedChanged
        ' Shows the style group only while the box is ticked.
        GRB_SENSOR_STYLE.Visible = CHK_SENSOR_STYLE.Checked
    End Sub

    Private Sub CHK_SENSOR_STYLE_Click(sender As Object, e As EventArgs) Handles CHK_SENSOR_STYLE.Click
        Dim _I = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        MyS.Sensors(_I).HasGraphSettings = CHK_SENSOR_STYLE.Checked
    End Sub

    Private Sub CBX_SENSOR_MARKER_STYLE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SENSOR_MARKER_STYLE.SelectionChangeCommitted
        Dim _I = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        ' User-committed selections only, for the same reason as the channel type.
        MyS.Sensors(_I).MyMarker = CBX_SENSOR_MARKER_STYLE.SelectedIndex
    End Sub

    Private Sub CBX_SENSOR_MARKER_SIZE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SENSOR_MARKER_SIZE.SelectionChangeCommitted
        Dim _I = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        ' The selected list item itself is stored as the marker size.
        MyS.Sensors(_I).MyMarkerSize = CBX_SENSOR_MARKER_SIZE.SelectedItem
    End Sub

    Private Sub BTN_Color_Click(sender As Object, e As EventArgs) Handles BTN_Color.Click
        Dim _c As New ColorDialog
        _c.Color = BTN_Color.BackColor
        If _c.ShowDialog = DialogResult.OK Then
            ' Only the button changes here; GetFRM later reads the collection colour from its
            ' BackColor.
            BTN_Color.BackColor = _c.Color
        End If
    End Sub

    Private Sub BTN_SENSOR_COLOR_Click(sender As Object, e As EventArgs) Handles BTN_SENSOR_COLOR.Click

        Dim _I = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        Dim _c As New ColorDialog
        _c.Color = BTN_SENSOR_COLOR.BackColor
        If _c.ShowDialog = DialogResult.OK Then
            BTN_SENSOR_COLOR.BackColor = _c.Color
            ' Channel colours go into MyS immediately, unlike the collection colour.
            MyS.Sensors(_I).MyColor = _c.Color
        End If

    End Sub

    Private Sub CHK_CUSTOM_INIT_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_CUSTOM_INIT.CheckedChanged
        ' Shows the initial-value group only while the box is ticked.
        GRB_INIT_VAL.Visible = CHK_CUSTOM_INIT.Checked
    End Sub

    Private Sub CHK_CUSTOM_INIT_Click(sender As Object, e As EventArgs) Handles CHK_CUSTOM_INIT.Click
        Dim _I = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        ' Channel setting follows the user's click.
        MyS.Sensors(_I).UseCustomInitialValue = CHK_CUSTOM_INIT.Checked
    End Sub

    Private Sub TXT_CUSTO_INIT_VAL_Validated(sender As Object, e As EventArgs) Handles TXT_USER_INIT_VAL.Validated

        ErrorProvider1.SetError(sender, "")
        Dim _I As Integer = LST_SENSORS.SelectedIndex
        If _I < 0 Then Exit Sub
        Dim _s As String = sender.text
        ' An empty box stores 0 rather than a space.
        If _s = "" Then _s = "0"
        MyS.Sensors(_I).CustomInitialValue = CDbl(_s)

    End Sub

    Private Sub CBX_CHANNEL_TYPE_SelectedIndexChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_CHANNEL_TYPE.SelectedIndexChanged

    End Sub


End Class
End Namespace
