' Edits the site's topographic monitoring groups on a deep copy, and applies the copy only when OK
' is pressed. The constructor clones the groups and opens the form as a modal dialog. The user
' picks a group and loads rows into RawCoords, either from a coordinate file or from the group's
' own measurements. The grid is then used to assign control-point sets and dates, and Apply folds
' the rows into the group through UpdateFromRaw. While the edit box is enabled, group selection
' and importing are locked, and OK refuses to close until Apply or Discard unlocks them.
Imports System.Drawing.Drawing2D
Imports DeepEx2.Monitoring
Imports ValriLix
Imports ValriLix.FileIO
Imports ValriLix.Entities
Imports MOD_InclinoViewer
Imports MOD_TopoAlertHistoryGenerator
Imports MOD_TopoMonitoringDrawing
Imports MOD_3D_Project
Imports DeepExLink.Utilities

Namespace DEEPEX2014
Public Class FRM_TopoMonitoringImport
    ''' <summary>
    ''' Rows bound to the grid, taken from a file import or from the selected group. Grid row
    ''' indexes are used directly as indexes into this list by the assign buttons.
    ''' </summary>
    Private RawCoords As List(Of sMonitoringPointRaw)
    ''' <summary>
    ''' Working copy of the site's groups. Every create, rename, delete and georeference edit lands
    ''' here, and OK assigns it to the site only if it differs.
    ''' </summary>
    Private TempGroups As List(Of TopoMonitoring)
    ''' <summary>
    ''' -1 means no group is selected. Delete removes the group at this index.
    ''' </summary>
    Private selectedGroupIndex As Integer = -1
    Private selectedGroup As TopoMonitoring
    ''' <summary>
    ''' True when the grid holds the selected group's own measurements (Edit), false when it holds a
    ''' fresh import. Apply uses it to decide whether to clear the group's measurements first.
    ''' </summary>
    Private inEditMode As Boolean = False
    ''' <summary>
    ''' Set to True only by OK, so it stays False when the form is cancelled.
    ''' </summary>
    Public GetVals As Boolean
    Public Sub New()

        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        TempGroups = XML.CloneThroughSerialization(Of List(Of TopoMonitoring))(MySite.TopoMonitoringGroups)
        ' Interface update
        UpdateGroups()

        ' Finish
        Me.ShowDialog()


        If GetVals = True Then

        End If


    End Sub
    Private Sub FRM_TopoMonitoringImport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        ' Hiding the modal form ends ShowDialog without setting GetVals, and the working copy is
        ' dropped.
        Me.Hide()
    End Sub

    Private Sub Button_Import_Click(sender As Object, e As EventArgs) Handles Button_Import.Click
        ' A group is required because Apply later merges the grid rows into the selected group.
        If ListBox_Groups.SelectedIndex = -1 Then
            MessageBox.Show("Please select or create a group", "No group selected", MessageBoxButtons.OK)
            Exit Sub
        End If
        Dim Ofd As New OpenFileDialog
        Dim tempPath As String
        Ofd.Filter = "csv (*.csv)|*.csv"
        If Ofd.ShowDialog(Me) = DialogResult.OK Then

            tempPath = Ofd.FileName
            Dim oImport As List(Of sMonitoringPointRaw)
            ' A return of Nothing leaves the grid and the mode unchanged.
            oImport = Import.ImportMonitoringCoordFile(tempPath)

            If oImport IsNot Nothing Then
                RawCoords = oImport
                DGV.DataSource = RawCoords
                ' All rows start selected, so the assign buttons act on every imported row unless
                ' the user narrows the selection.
                DGV.SelectAll()
            Else
                Exit Sub
            End If

            ' Uses the file's creation time, not its modification time. It only fills the date
            ' box; rows receive it when Assign date is pressed.
            If CHK_GetFileDate.Checked Then
                Dim tempDate As Date
                tempDate = IO.File.GetCreationTime(tempPath)
                TXT_DateToImport.Text = tempDate.ToString
            End If

            'Update interface

            inEditMode = False
            ' Locks group switching and further imports while rows are pending. Apply or Discard
            ' re-enables them.
            ListBox_Groups.Enabled = False
            GroupBox_Import.Enabled = False
            GroupBox_edit.Enabled = True

        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' List positions match TempGroups indexes, which the selection handler relies on when it
    ''' indexes TempGroups.
    ''' </summary>
    Private Sub UpdateGroups()
        ListBox_Groups.Items.Clear()

        For Each g In TempGroups
            ListBox_Groups.Items.Add(g.Name)
        Next
    End Sub
    ''' <summary>
    ''' Adds one list entry per measurement of the selected group, in measurement order. With no
    ''' group selected, the old entries are left in place.
    ''' </summary>
    Private Sub UpdateSets()
        Dim uniqueNames As List(Of String)
        If selectedGroup Is Nothing = False Then
            uniqueNames = New List(Of String)
            For Each p In selectedGroup.Measurements
                If uniqueNames.Contains(p.Tag) = False Then uniqueNames.Add(p.Tag)
            Next

            ListBox_PointSets.Items.Clear()
            For Each m In selectedGroup.Measurements
                ListBox_PointSets.Items.Add(m.Tag)
            Next
        End If
    End Sub

    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        ' An enabled edit box means the grid holds rows that have not yet been applied to a group.
        If GroupBox_edit.Enabled Then
            MessageBox.Show("You are in edit mode. Please apply or discard changes and try again.", "In edit mode", MessageBoxButtons.OK)
            Exit Sub
        End If

        ' The serialized forms are compared, so a rename or a georeference change alone counts as
        ' a difference. If nothing changed, the site and its derived data are left untouched.
        If XML.CompareThroughSerialization(TempGroups, MySite.TopoMonitoringGroups) = False Then
            ' The working list itself becomes the site's list, with no further copy made.
            MySite.TopoMonitoringGroups = TempGroups
            'Update Messaging . Not until one of the alert history is reset
            TopoAlertHistoryGenerator.GenerateAlertHistoriesForSite(MySite)
            ' Runs after the alert histories are regenerated, on the groups just assigned to the
            ' site.
            TopoMonitoringDrawing.PassLongLatToTopo(MySite.TopoMonitoringGroups, Project3D.MapRef, MySite.GeneralInfo)
        Else
        End If

        GetVals = True
        Me.Hide()
    End Sub

    Private Sub Button_ImportCSV_Click(sender As Object, e As EventArgs) Handles Button_ImportCSV.Click

        If ListBox_Groups.SelectedIndex = -1 Then
            MessageBox.Show("Please select or create a group", "No group selected", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim Ofd As New OpenFileDialog
        Dim tempPath As String
        ' Despite the button name, this path reads .txt coordinate files. It converts the point
        ' list into the same raw measurement rows used by the CSV import.
        Ofd.Filter = "txt (*.txt)|*.txt"
        If Ofd.ShowDialog(Me) = DialogResult.OK Then

            tempPath = Ofd.FileName
            Dim oImport As List(Of sTopoPoint)
            oImport = Import.ImportCoordFile(tempPath)

            If oImport IsNot Nothing Then
                ' The converted rows replace RawCoords, so anything previously in the grid is
                ' discarded.
                RawCoords = DeepEx2.Monitoring.Utils.MeasurementsFromTopoPoints(oImport)
                DGV.DataSource = RawCoords
                DGV.SelectAll()
            End If


            If CHK_GetFileDate.Checked Then
                Dim tempDate As Date
                tempDate = IO.File.GetCreationTime(tempPath)
                TXT_DateToImport.Text = tempDate.ToString
            End If

            'Update interface

            inEditMode = False
            ListBox_Groups.Enabled = False
            GroupBox_Import.Enabled = False
            GroupBox_edit.Enabled = True

        Else
        End If

    End Sub

    ''' <summary>
    ''' Builds a small throwaway dialog holding a date picker and an OK button. Closing it any other
    ''' way leaves the date box unchanged.
    ''' </summary>
    Private Sub Button_StartDate_Click(sender As Object, e As EventArgs) Handles Button_StartDate.Click
        Dim dtp As New DateTimePicker
        Using f As New Form
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            dtp.Dock = DockStyle.Top
            f.Controls.Add(dtp)
            f.Controls.Add(ok)
            f.AcceptButton = ok
            f.FormBorderStyle = FormBorderStyle.FixedDialog
            f.StartPosition = FormStartPosition.CenterParent
            ' The height fits exactly the two docked controls stacked top and bottom.
            f.ClientSize = New Size(250, dtp.Height + ok.Height)
            If f.ShowDialog(Me) = DialogResult.OK Then
                ' The date is written with the current culture's default format. The assign button
                ' later copies this text into the rows.
                TXT_DateToImport.Text = dtp.Value.ToString
            End If
        End Using
    End Sub

    Private Sub Button_NamesToSet_Click(sender As Object, e As EventArgs) Handles Button_NamesToSet.Click
        ' Selected grid rows map back to RawCoords by row index, which relies on row order
        ' matching list order. For example, a row whose Name is P12 gets set P12, making each
        ' point its own control point.
        For Each i In DGV.SelectedRows
            Dim index As Integer
            index = CType(i, DataGridViewRow).Index
            RawCoords.Item(index).MeasurementSet = RawCoords.Item(index).Name
        Next
        ' List(Of T) raises no change notifications, so the grid is redrawn explicitly to show the
        ' new values.
        DGV.Update()
        DGV.Refresh()
    End Sub

    Private Sub Button_AssignDate_Click(sender As Object, e As EventArgs) Handles Button_AssignDate.Click
        For Each i In DGV.SelectedRows
            Dim index As Integer
            index = CType(i, DataGridViewRow).Index
            ' Every selected row receives the date box text as it stands, empty or not.
            RawCoords.Item(index).TimeStamp = TXT_DateToImport.Text
        Next
        DGV.Update()
        DGV.Refresh()
    End Sub

    Private Sub Button_AssignSet_Click(sender As Object, e As EventArgs) Handles Button_AssignSet.Click
        For Each i In DGV.SelectedRows
            Dim index As Integer
            index = CType(i, DataGridViewRow).Index
            ' Rows given the same set name are grouped under one control point when Apply runs.
            RawCoords.Item(index).MeasurementSet = TextBox_SelectedSet.Text
        Next
        DGV.Update()
        DGV.Refresh()
    End Sub

    Private Sub ListBox_Groups_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox_Groups.SelectedIndexChanged
        Dim stext As String = TryCast(sender, ListBox).SelectedItem
        ' Becomes -1 when the selection is cleared. The early exit below then keeps the previous
        ' selectedGroup.
        selectedGroupIndex = TryCast(sender, ListBox).SelectedIndex
        TextBox_SelectedGroup.Text = selectedGroupIndex
        TextBox_SelectedGroupName.Text = stext
        If selectedGroupIndex < 0 Then Exit Sub

        ' A reference into TempGroups, so edits made through selectedGroup change the working copy
        ' directly.
        selectedGroup = TempGroups(selectedGroupIndex)

        UpdateTopoFRM(selectedGroup)
        UpdateSets()
    End Sub

    ''' <summary>
    ''' Only fills the georeference boxes. Values go back to the group solely through the Validated
    ''' handlers below.
    ''' </summary>
    Private Sub UpdateTopoFRM(ByRef o As TopoMonitoring)

        TXT_Rotation.Text = o.GeoRef.Rotation
        TXT_Xref.Text = o.GeoRef.Position.x
        TXT_Yref.Text = o.GeoRef.Position.y
        TXT_Zref.Text = o.GeoRef.Position.z
        TXT_xOrigin.Text = o.GeoRef.Origin.x
        TXT_yOrig.Text = o.GeoRef.Origin.y
    End Sub

    Private Sub ListBox_PointSets_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox_PointSets.SelectedIndexChanged
        Dim stext As String = TryCast(sender, ListBox).SelectedItem
        TextBox_SelectedSet.Text = stext
    End Sub

    ''' <summary>
    ''' Apply. In edit mode the group is rebuilt from the grid rows; otherwise the imported rows go
    ''' to UpdateFromRaw without clearing first, so existing measurements remain beforehand.
    ''' </summary>
    Private Sub Button_UpdateSet_Click(sender As Object, e As EventArgs) Handles Button_UpdateSet.Click
        If inEditMode Then

            'Measurements are cleared
            selectedGroup.Measurements.Clear()
            'Updates measurement Set to the first point in Measurement set.
            selectedGroup.UpdateFromRaw(RawCoords)
            For Each m In selectedGroup.Measurements
                If m.Points Is Nothing = False Then

                    If m.Points.Count > 0 Then
                        ' Each measurement is renamed after its first point. Measurements with no
                        ' points, or Nothing points, keep their current name.
                        m.Name = m.Points(0).Name
                    Else
                    End If
                Else
                End If

            Next
        Else
            'Add new approach
            If selectedGroup Is Nothing = False Then
                selectedGroup.UpdateFromRaw(RawCoords)
                For Each m In selectedGroup.Measurements
                    If m.Points Is Nothing = False Then
                        If m.Points.Count > 0 Then
                            m.Name = m.Points(0).Name
                        Else
                        End If
                    Else
                    End If
                Next
            End If
        End If
        inEditMode = False
        ListBox_Groups.Enabled = True
        GroupBox_Import.Enabled = True
        GroupBox_edit.Enabled = False
        ' Unbinding clears the grid so stale rows cannot be assigned after the edit ends.
        DGV.DataSource = Nothing
        UpdateSets()
    End Sub

    Private Sub DGV_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles DGV.DataBindingComplete
        ' Columns are looked up by the property names of the bound row type, so those names must
        ' exist. Display order is then fixed as id, set, date, easting, northing, elevation.
        DGV.Columns("Name").HeaderText = "Measurement id"
        DGV.Columns("MeasurementSet").HeaderText = "Control Point Name"
        DGV.Columns("TimeStamp").HeaderText = "Date"
        DGV.Columns("x").HeaderText = "Easting"
        DGV.Columns("y").HeaderText = "Northing"
        DGV.Columns("z").HeaderText = "Elevation"

        DGV.Columns("Name").DisplayIndex = 0
        DGV.Columns("MeasurementSet").DisplayIndex = 1
        DGV.Columns("TimeStamp").DisplayIndex = 2
        DGV.Columns("x").DisplayIndex = 3
        DGV.Columns("y").DisplayIndex = 4
        DGV.Columns("z").DisplayIndex = 5

    End Sub

    Private Sub Button_CreateGroup_Click(sender As Object, e As EventArgs) Handles Button_CreateGroup.Click
        Dim groupname As String
        ' InputBox returns an empty string on Cancel, so Cancel and an empty entry both add
        ' nothing. Duplicate names are accepted.
        groupname = InputBox("Input new group name", "Group name")

        If (groupname = "") Then
        Else
            Dim tempgroup As New TopoMonitoring
            tempgroup.Name = groupname
            TempGroups.Add(tempgroup)

        End If
        UpdateGroups()
        UpdateSets()
    End Sub

    Private Sub Button_Rename_Click(sender As Object, e As EventArgs) Handles Button_Rename.Click
        'rename the group
        Dim groupname As String

        If selectedGroup Is Nothing = False Then

            ' Offers the current name as the default text. Cancel or an empty entry keeps the name
            ' unchanged.
            groupname = InputBox("Rename group to", "Group name", selectedGroup.Name)

            If groupname = "" Then
            Else
                selectedGroup.Name = groupname
            End If

        End If
        UpdateGroups()
        UpdateSets()

    End Sub

    Private Sub Button_Delete_Click(sender As Object, e As EventArgs) Handles Button_Delete.Click
        ' The selection is reset even when the user cancels, so the user must reselect a group
        ' afterwards.
        If MessageBox.Show("This will delete your currently selected group. Are you sure?", "Warning", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.OK Then
            ' Nothing is removed when no group is selected (index -1).
            If selectedGroupIndex >= 0 Then TempGroups.RemoveAt(selectedGroupIndex)
        End If
        UpdateGroups()
        selectedGroupIndex = -1
        selectedGroup = Nothing
        TextBox_SelectedGroup.Text = -1
        TextBox_SelectedGroupName.Text = ""
        UpdateSets()
    End Sub

    Private Sub Button_Edit_Click(sender As Object, e As EventArgs) Handles Button_Edit.Click
        If selectedGroup Is Nothing = False Then
            Try
                ' If reading the group as raw rows throws, the exception is swallowed and the form
                ' stays in normal mode with the previous grid contents.
                RawCoords = selectedGroup.GetAsRaw
                DGV.DataSource = RawCoords
                inEditMode = True
                ListBox_Groups.Enabled = False
                GroupBox_Import.Enabled = False
                GroupBox_edit.Enabled = True
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub Button_Discard_Click(sender As Object, e As EventArgs) Handles Button_Discard.Click
        ' Pending rows are dropped without calling UpdateFromRaw, and the form returns to normal
        ' mode.
        inEditMode = False
        ListBox_Groups.Enabled = True
        GroupBox_Import.Enabled = True
        GroupBox_edit.Enabled = False
        DGV.DataSource = Nothing
        UpdateSets()
    End Sub


    ''' <summary>
    ''' Each reference box writes back to the selected group only when focus leaves it. The text is
    ''' converted implicitly on assignment when it is numeric, and ignored otherwise.
    ''' </summary>
    Private Sub TXT_xRef_Validated(sender As Object, e As EventArgs) Handles TXT_Xref.Validated
        If selectedGroup Is Nothing Then Exit Sub
        If IsNumeric(TXT_Xref.Text) Then selectedGroup.GeoRef.Position.x = TXT_Xref.Text
    End Sub

    Private Sub TXT_yRef_Validated(sender As Object, e As EventArgs) Handles TXT_Yref.Validated
        If selectedGroup Is Nothing Then Exit Sub
        If IsNumeric(TXT_Yref.Text) Then selectedGroup.GeoRef.Position.y = TXT_Yref.Text
    End Sub

    Private Sub TXT_zRef_Validated(sender As Object, e As EventArgs) Handles TXT_Zref.Validated
        If selectedGroup Is Nothing Then Exit Sub
        If IsNumeric(TXT_Zref.Text) Then selectedGroup.GeoRef.Position.z = TXT_Zref.Text
    End Sub

    Private Sub TXT_Rotation_Validated(sender As Object, e As EventArgs) Handles TXT_Rotation.Validated
        If selectedGroup Is Nothing Then Exit Sub
        If IsNumeric(TXT_Rotation.Text) Then selectedGroup.GeoRef.Rotation = TXT_Rotation.Text
    End Sub

    Private Sub TXT_xOrigin_Validated(sender As Object, e As EventArgs) Handles TXT_xOrigin.Validated
        If selectedGroup Is Nothing Then Exit Sub
        ' The origin has only x and y boxes; no z value is edited here.
        If IsNumeric(TXT_xOrigin.Text) Then selectedGroup.GeoRef.Origin.x = TXT_xOrigin.Text
    End Sub

    Private Sub TXT_yOrigin_Validated(sender As Object, e As EventArgs) Handles TXT_yOrig.Validated
        If selectedGroup Is Nothing Then Exit Sub
        If IsNumeric(TXT_yOrig.Text) Then selectedGroup.GeoRef.Origin.y = TXT_yOrig.Text
    End Sub
End Class
End Namespace
