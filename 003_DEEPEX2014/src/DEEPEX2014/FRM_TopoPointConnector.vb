' A modal dialog that edits a list of topo point connectors. Each connector points at a
' measurement set in one of the site's topo monitoring groups and holds its own x and z values.
' Both constructors clone the caller's container into MyVal, fill the lists, and then block in
' ShowDialog. A fresh clone is written back through the ByRef argument only when OK has set
' GetVals. LST and MyVal.Items stay aligned row for row, so every add, delete and coordinate edit
' uses the same index in both.
Imports System.ComponentModel
Imports DeepEx2.Monitoring

Namespace DEEPEX2014
Partial Public Class FRM_TopoPointConnector
    Dim MyS As Saite
    Public GetVals As Boolean
    Dim MyVal As New TopoPointConnectorContainer
    Friend Sub New(ByRef MySite1 As Saite, ByRef o As TopoPointConnectorContainer)
        InitializeComponent()
        MyS = MySite1
        ' Editing a clone means changes made before Cancel never reach the caller's object.
        MyVal = o.Clone

        UpdateFRM(MyVal, LST)
        ' Control returns here only after OK or Cancel hides the form, so the write-back check
        ' sees the final state.
        Me.ShowDialog()
        If Me.GetVals Then
            o = MyVal.Clone
        End If
    End Sub
    Friend Sub New(ByRef MySite1 As Saite, ByRef o As TopoPointConnectorDS, ByRef SelectedPT As Integer)
        InitializeComponent()
        MyS = MySite1
        MyVal = o.TopoContain.Clone

        UpdateFRM(MyVal, LST)
        Me.CBX_Direction.SelectedIndex = o.DirectionType
        Me.TXT_Angle.Text = o.Direction
        ' The color is kept as an ARGB integer and converted in both directions around the dialog.
        Me.BTN_COLOR.BackColor = Color.FromArgb(o.BackColor)
        Me.GRB_TopoConnectionOptions.Visible = True
        ' Setting SelectedIndex raises LST_SelectedIndexChanged, which loads that connector's x
        ' and z. A negative SelectedPT leaves nothing selected.
        If SelectedPT >= 0 Then
            Me.LST.SelectedIndex = SelectedPT
        End If

        Me.ShowDialog()
        If Me.GetVals Then
            o.TopoContain = MyVal.Clone
            o.DirectionType = CBX_Direction.SelectedIndex
            o.BackColor = BTN_COLOR.BackColor.ToArgb
            o.Direction = Me.TXT_Angle.Text
        End If
    End Sub

    ''' <summary>
    ''' CBX_COLLECTION is appended to rather than cleared, so each combo index matches the group at
    ''' the same position in TopoMonitoringGroups.
    ''' </summary>
    Private Sub UpdateFRM(ByRef v As TopoPointConnectorContainer, ByRef L As ListBox)
        For Each o As TopoMonitoring In MyS.TopoMonitoringGroups
            CBX_COLLECTION.Items.Add(o.Name)
        Next
        If CBX_COLLECTION.Items.Count > 0 Then
            BTN_Drag.Enabled = True
        Else
            BTN_Drag.Enabled = False
        End If

        ' Rebuilding L from v in order sets up the index alignment that the other handlers rely
        ' on.
        L.Items.Clear()
        For Each o As TopoPointConnector In v.Items
            L.Items.Add(o.Name)
        Next
    End Sub

    Private Sub BTN_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Ok.Click
        GetVals = True
        ' Hiding rather than closing ends ShowDialog while the constructor can still read the
        ' controls afterwards.
        Me.Hide()
    End Sub

    Private Sub CBX_COLLECTION_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_COLLECTION.SelectedIndexChanged
        UpdateAvailableLST(MyS.TopoMonitoringGroups.Item(CBX_COLLECTION.SelectedIndex), LST_Available)
    End Sub
    Private Sub UpdateAvailableLST(ByRef o As TopoMonitoring, ByRef L As ListBox)
        L.Items.Clear()
        For Each v As TopoMeasurementSet In o.Measurements
            L.Items.Add(v.Name)
        Next
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub

#Region "Connectors"
    Private Sub LST_KeyPressed(sender As Object, e As KeyEventArgs) Handles LST.KeyDown

        Dim i As Integer = LST.SelectedIndex

        If i < 0 Then
            Exit Sub
        End If

        ' Removing the same index from both lists keeps the list box and MyVal in step.
        If e.KeyCode = Keys.Delete Then
            LST.Items.RemoveAt(i)
            MyVal.Items.RemoveAt(i)
        End If

    End Sub

    Private Sub BTN_Drag_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Drag.Click
        If Me.LST_Available.Items.Count = 0 Then
            Exit Sub
        End If

        Dim I As Integer = Me.CBX_COLLECTION.SelectedIndex
        ' Each selected row of LST_Available becomes a new connector that takes its tags from the
        ' chosen group and measurement set, with the set's name for display.
        For Each obj In LST_Available.SelectedIndices
            Dim i2 As Integer = CInt(obj)
            Dim v As New MOD_AlertHistory.TopoPointConnector
            v.Tag_Monitoring = MyS.TopoMonitoringGroups.Item(I).Tag
            v.Tag_MeasurementSet = MyS.TopoMonitoringGroups.Item(I).Measurements.Item(i2).Tag
            v.Name = MyS.TopoMonitoringGroups.Item(I).Measurements.Item(i2).Name

            ' Duplicate detection depends on how the connector type defines equality.
            If MyVal.Items.Contains(v) = False Then
                MyVal.Items.Add(v)
                LST.Items.Add(v.Name)
            End If
        Next

    End Sub
#End Region

    Private Sub LST_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LST.SelectedIndexChanged
        If LST.SelectedIndex < 0 Then
            PAN_COORDINATES.Enabled = False
            Exit Sub
        Else
            PAN_COORDINATES.Enabled = True
        End If

        Dim IndexToUse As Integer = LST.SelectedIndex
        Try
            Me.TXT_x.Text = MyVal.Items(IndexToUse).x
            Me.TXT_z.Text = MyVal.Items(IndexToUse).z
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_x_validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_x.Validating
        If LST.SelectedIndex < 0 Then
            Exit Sub
        End If

        Try
            ' Converting non-numeric text, such as "abc", throws, and setting Cancel keeps focus
            ' in the box until the value converts.
            Dim NewVal As Double = Me.TXT_x.Text
            Dim IndexToUse As Integer = LST.SelectedIndex
            MyVal.Items(IndexToUse).x = NewVal
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub
    Private Sub TXT_z_validating(sender As Object, e As CancelEventArgs) Handles TXT_z.Validating
        If LST.SelectedIndex < 0 Then
            Exit Sub
        End If

        Try
            Dim NewVal As Double = Me.TXT_z.Text
            Dim IndexToUse As Integer = LST.SelectedIndex
            MyVal.Items(IndexToUse).z = NewVal
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub

    Private Sub CBX_Direction_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Direction.SelectedIndexChanged
        ' Index 0 hides the azimuth panel, and any later direction option shows it.
        If CBX_Direction.SelectedIndex > 0 Then
            PAN_AZIMUTH.Visible = True
        Else
            PAN_AZIMUTH.Visible = False
        End If

    End Sub

    Private Sub BTN_COLOR_Click(sender As Object, e As EventArgs) Handles BTN_COLOR.Click
        Dim Fr As New ColorDialog
        Fr.Color = BTN_COLOR.BackColor
        If Fr.ShowDialog = Windows.Forms.DialogResult.OK Then
            BTN_COLOR.BackColor = Fr.Color
        End If
    End Sub
End Class
End Namespace
