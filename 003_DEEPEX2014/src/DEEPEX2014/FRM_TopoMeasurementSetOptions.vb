' A modal dialog for editing a topo measurement set. The constructor fills the controls from the
' set, copies its points into a private working list, lists the readings in the grid, and then
' blocks in ShowDialog. Only after OK does GetFRM write the name, style, coordinates, flags, alert
' and type tags, and the working points back to the set. Grid deletions and cell edits act on the
' working list by row index, so grid rows and list entries must stay in the same order.
Imports DeepEx2.Monitoring
Imports ValriLix.Entities
Namespace DEEPEX2014
Public Class FRM_TopoMeasurementSetOptions
    Public GetVals As Boolean
    Dim MyS As MOD_InclinoViewer.Saite
    ''' <summary>
    ''' Working copies of the points. Index n corresponds to grid row n, which both the delete and
    ''' the validation handlers rely on.
    ''' </summary>
    Dim PTS As New List(Of sTopoPoint)


    Friend Sub New(o As TopoMeasurementSet, ByRef MyS1 As MOD_InclinoViewer.Saite)
        MyBase.New
        InitializeComponent()
        MyS = MyS1
        UpdateFRM(o)

        ' The copies are taken before UpdateDGV fills the grid from the same Points list, so each
        ' row lines up with its PTS entry.
        For Each P As sTopoPoint In o.Points
            PTS.Add(P.GetClone)
        Next

        UpdateDGV(o, DGV)
        ' Both buttons only hide the form, so control returns here. GetVals then decides whether
        ' any values are written back; closing the window leaves it False.
        ShowDialog()
        If GetVals Then GetFRM(o)
    End Sub

    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        GetVals = True
        ' Hiding rather than closing keeps the controls readable when the constructor calls
        ' GetFRM.
        Me.Hide()
    End Sub

    Private Sub UpdateCbxStyles(ByRef c As ComboBox)
        c.Items.Add("Square")
        c.Items.Add("Diamond")
        c.Items.Add("Triangle")
        c.Items.Add("Circle")
        c.Items.Add("Xcross")
        c.Items.Add("Plus")
        c.Items.Add("Star")
        c.Items.Add("Triangle down")
        c.Items.Add("H-dash")
        c.Items.Add("V-dash")
        c.Items.Add("User defined")
        c.Items.Add("Default")
        c.Items.Add("None")
    End Sub

    Private Sub UpdateFRM(ByRef o As DeepEx2.Monitoring.TopoMeasurementSet)
        TXT_Name.Text = o.Name
        UpdateCbxStyles(CBX_STYLE)
        BTN_COLOR.BackColor = Color.FromArgb(o.MyColor)
        ' MySymbol is used directly as an index into the thirteen names added by UpdateCbxStyles,
        ' so it must fall within that range.
        CBX_STYLE.SelectedIndex = o.MySymbol
        TXT_LAT.Text = CStr(o.Latitude)
        TXT_Long.Text = CStr(o.Longitude)
        Dim i As Integer = -1
        For Each s As String In o.TypeTags
            DGV_TYPES.Rows.Add()
            i = i + 1
            DGV_TYPES.Item(0, i).Value = s
        Next
        CHK_Exclude.Checked = o.ExcludeFromReport
        CHK_HasLatLong.Checked = o.HasLongLat

        UpdateAlertChks(CHK_Alerts, o)


    End Sub

    Private Sub UpdateAlertChks(ByRef c As CheckedListBox, ByRef o As TopoMeasurementSet)
        Dim i As Integer = -1
        ' Position i in the checklist equals position i in MyS.TopoAlertLimitSets. GetFRM maps
        ' checked positions back to tags through this same list.
        For Each a In MyS.TopoAlertLimitSets
            i = i + 1
            c.Items.Add(a.Description)
            If o.AlertTags.Contains(a.TAG) Then
                c.SetItemChecked(i, True)
            Else
                c.SetItemChecked(i, False)
            End If
        Next
    End Sub

    Private Sub GetFRM(ByRef o As DeepEx2.Monitoring.TopoMeasurementSet)
        o.Name = TXT_Name.Text
        o.MyColor = BTN_COLOR.BackColor.ToArgb
        o.MySymbol = CBX_STYLE.SelectedIndex
        o.ExcludeFromReport = CHK_Exclude.Checked
        o.HasLongLat = CHK_HasLatLong.Checked
        ' CDbl raises an exception on non-numeric text, by which point the name, colour, symbol
        ' and flags have already been written.
        o.Latitude = CDbl(TXT_LAT.Text)
        o.Longitude = CDbl(TXT_Long.Text)
        ' Alert tags are rebuilt from scratch. With three limit sets and only the second checked,
        ' only the second set's TAG is stored.
        o.AlertTags.Clear()
        If CHK_Alerts.Items.Count > 0 Then
            For i = 0 To CHK_Alerts.Items.Count - 1
                If CHK_Alerts.GetItemChecked(i) Then
                    o.AlertTags.Add(MyS.TopoAlertLimitSets(i).TAG)
                End If
            Next
        End If
        o.TypeTags.Clear()
        If DGV_TYPES.Rows.Count > 0 Then
            For i = 0 To DGV_TYPES.Rows.Count - 1
                ' The grid's trailing new-row placeholder is skipped so that an empty entry row is
                ' not saved as a tag.
                If Not DGV_TYPES.Rows(i).IsNewRow Then
                    o.TypeTags.Add(CStr(DGV_TYPES.Item(0, i).Value))
                End If
            Next
        End If

        ' The stored points are replaced by clones of the working list, so deleted rows disappear
        ' and edited values take effect.
        o.Points.Clear()
        For Each p In PTS
            o.Points.Add(p.GetClone)
        Next


    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub

    Private Sub BTN_COLOR_Click(sender As Object, e As EventArgs) Handles BTN_COLOR.Click
        Dim cld As New ColorDialog
        cld.Color = BTN_COLOR.BackColor
        If cld.ShowDialog = Windows.Forms.DialogResult.OK Then
            BTN_COLOR.BackColor = cld.Color
        End If
    End Sub

    Private Sub CHK_HasLatLong_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_HasLatLong.CheckedChanged
        PAN_LatLong.Visible = CHK_HasLatLong.Checked
    End Sub

    Private Sub UpdateDGV(ByRef o As DeepEx2.Monitoring.TopoMeasurementSet, ByRef D As DataGridView)
        D.Rows.Clear()
        ' Displacements are scaled for display. When UnitSystem is above 1, MC is 1000 and the
        ' suffix is mm, so an x that is 0.005 past the initial x shows as 5. Otherwise the factor
        ' is 12 with an inch suffix.
        Dim MC As Double = 12
        Dim u As String = " (in)"
        If MySite.GeneralInfo.UnitSystem > 1 Then
            MC = 1000
            u = " (mm)"
        End If
        ' Each call appends another suffix to the headers, which is why the method is run only
        ' once, from the constructor.
        COL_DX.HeaderText = COL_DX.HeaderText + u
        COL_Dy.HeaderText = COL_Dy.HeaderText + u
        COL_Dz.HeaderText = COL_Dz.HeaderText + u
        COL_X.HeaderText = COL_X.HeaderText & " (" & MySite.GeneralInfo.UnitL & ")"
        COL_y.HeaderText = COL_y.HeaderText & " (" & MySite.GeneralInfo.UnitL & ")"
        COL_Z.HeaderText = COL_Z.HeaderText & " (" & MySite.GeneralInfo.UnitL & ")"
        COL_Dxy.HeaderText = COL_Dxy.HeaderText + u

        For i = 0 To o.Points.Count - 1
            D.Rows.Add()
            D.Item(0, i).Value = o.Points(i).TimeStamp.ToString
            D.Item(1, i).Value = o.Points(i).x
            D.Item(2, i).Value = o.Points(i).y
            D.Item(3, i).Value = o.Points(i).z
            D.Item(4, i).Value = Math.Round(((o.Points(i).x - o.InitialPosition.x) * MC), 3)
            D.Item(5, i).Value = Math.Round(((o.Points(i).y - o.InitialPosition.y) * MC), 3)
            D.Item(6, i).Value = Math.Round(((o.Points(i).z - o.InitialPosition.z) * MC), 3)
            ' Column 7 holds the straight-line distance from the initial position, scaled and
            ' rounded to three decimals like the axis columns.
            D.Item(7, i).Value = Math.Round((o.Points(i).DistanceToVector(o.InitialPosition) * MC), 3)
        Next
    End Sub

    Private Sub DeleteDGVrow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        ' A negative index has no matching entry in PTS, so nothing is removed.
        If e.Row.Index < 0 Then Exit Sub
        PTS.RemoveAt(e.Row.Index)
    End Sub

    ''' <summary>
    ''' Runs on CellValidating and writes the entered value into the row's PTS entry. Only columns 0
    ''' to 3 are editable inputs; if conversion fails, validation is cancelled and the cell stays in
    ''' edit until the value is valid.
    ''' </summary>
    Private Sub DGV_CellValueChanged(sender As Object, e As Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGV.CellValidating
        Dim i As Integer = e.RowIndex
        Dim p As sTopoPoint = PTS(i)
        Try
            Select Case e.ColumnIndex
                Case 0
                    Dim a As String = e.FormattedValue
                    p.TimeStamp = DateTime.Parse(a)
                Case 1
                    p.x = e.FormattedValue
                Case 2
                    p.y = e.FormattedValue
                Case 3
                    p.z = e.FormattedValue
            End Select
        Catch ex As Exception
            e.Cancel = True
        End Try

    End Sub

    Private Sub BTN_ERRATIC_IDENTIFY_Click(sender As Object, e As EventArgs) Handles BTN_ERRATIC_IDENTIFY.Click

    End Sub
End Class
End Namespace
