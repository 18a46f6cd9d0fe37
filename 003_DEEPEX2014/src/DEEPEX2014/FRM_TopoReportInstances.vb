' A modal dialog edits a list of topo point report instances. The constructor fills the combo
' boxes from MyS's templates and monitoring groups, then works on LL, which it gets from CloneList
' of the caller's list. It blocks in ShowDialog and assigns L from LL again only if OK set
' GetVals. Selecting an entry in LST loads it into the editor controls through UpdateFRM. Each
' editor event writes back to LL at LST.SelectedIndex, so LL and LST must stay in the same order.
Namespace DEEPEX2014
Public Class FRM_TopoReportInstances

    ''' <summary>
    ''' Set only by the OK button and read by the constructor after ShowDialog returns, to decide
    ''' whether L is replaced.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' Working list whose positions match the items of LST one to one; every handler indexes it
    ''' with LST.SelectedIndex.
    ''' </summary>
    Dim LL As New List(Of TopoPointReportInstance)

    Dim MyS As MOD_InclinoViewer.Saite
    ''' <summary>
    ''' True while UpdateChklist refills the checked list, so the ItemCheck events raised by
    ''' SetItemChecked do not change PointTagList.
    ''' </summary>
    Dim IsUpdating As Boolean
    ''' <summary>
    ''' ShowDialog runs inside this constructor, so the dialog is over when New returns. Cancel or
    ''' closing leaves GetVals False and L untouched.
    ''' </summary>
    Friend Sub New(ByRef L As List(Of TopoPointReportInstance), ByRef MyS1 As MOD_InclinoViewer.Saite)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MyS = MyS1
        UpdateReportTemplateCBX()
        UpdateTopoGroupCBX()

        ' Index 0 always exists here because UpdateTopoGroupCBX first adds the "Not selected"
        ' placeholder.
        CBX_TopoSets.SelectedIndex = 0
        LL = TopoPointReportInstance.CloneList(L)

        If LL IsNot Nothing Then
            For Each o As TopoPointReportInstance In LL
                LST.Items.Add(o.Name)

            Next
        End If
        Me.ShowDialog()
        If GetVals Then
            L = TopoPointReportInstance.CloneList(LL)
        End If

    End Sub


    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        GetVals = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Combo indexes are one higher than list indexes because item 0 is a placeholder. A lookup
    ''' returning -1 gives index 0, the placeholder.
    ''' </summary>
    Private Sub UpdateFRM(ByRef o As TopoPointReportInstance)

        TXT_Name.Text = o.Name
        TXT_FigureName.Text = o.FigureNumber
        UpdateChklist(o, CHK_ALL_PTS)
        UpdatePTSlist(o, LST_PTS)
        Dim n As Integer = TopoPointReportTemplate.GetTemplateIndexByTag(o.UsesTemplateTag, MyS.TopoReportTemplates)
        ' For example, the template at position 2 of TopoReportTemplates selects combo item 3.
        CBX_TopoTemplate.SelectedIndex = n + 1
        Dim m As Integer = MyS.ReturnTopoMonitoringGroupIndexFromTag(o.MonitoringGroupTag)
        CBX_MonitoringGroup.SelectedIndex = m + 1
        CHK_ShowMapImage.Checked = o.ShowMapImage
        CHK_ShowAlerts.Checked = o.ShowAlerts
        LST_Images.Items.Clear()
        For Each s As String In o.ImagePathList
            LST_Images.Items.Add(s)
        Next
    End Sub

    ''' <summary>
    ''' Shows names only for the tags in PointTagList, in that list's order. A tag with no matching
    ''' measurement (index below zero) is skipped.
    ''' </summary>
    Private Sub UpdatePTSlist(ByRef o As TopoPointReportInstance, ByRef L As ListBox)
        Dim g As DeepEx2.Monitoring.TopoMonitoring = MyS.ReturnTopoMonitoringGroupFromTag(o.MonitoringGroupTag)
        Dim Ind As New List(Of Integer) 'keeps measurements to be included
        L.Items.Clear()
        For Each s As String In o.PointTagList
            Dim i As Integer = MyS.ReturnTopoMeasurementIndexFromTag(s, g.Measurements)
            If i < 0 Then Continue For
            L.Items.Add(g.Measurements(i).Name)

        Next
    End Sub


    ''' <summary>
    ''' Adds one item per measurement set, in group order, so item i is g.Measurements(i);
    ''' CHK_ALL_PTS_ItemCheck relies on this. Empty names are filled in on the measurement set
    ''' itself.
    ''' </summary>
    Private Sub UpdateChklist(ByRef o As TopoPointReportInstance, ByRef L As CheckedListBox)
        Dim g As DeepEx2.Monitoring.TopoMonitoring = MyS.ReturnTopoMonitoringGroupFromTag(o.MonitoringGroupTag)
        Dim Ind As New List(Of Integer) 'keeps measurements to be included
        L.Items.Clear()
        Dim i As Integer = -1
        IsUpdating = True
        For Each s As DeepEx2.Monitoring.TopoMeasurementSet In g.Measurements
            i += 1
            If s.Name = "" Then
                If s.Points IsNot Nothing Then
                    If s.Points.Count > 0 Then
                        s.Name = s.Points(0).Name
                    Else
                        ' For example, the third set with no points and no name becomes "N/A2".
                        s.Name = "N/A" & CStr(i)
                    End If
                Else
                    s.Name = "N/A" & CStr(i)
                End If

            End If
            L.Items.Add(s.Name)
            If o.PointTagList.Contains(s.Tag) Then
                L.SetItemChecked(i, True)
            Else
                L.SetItemChecked(i, False)
            End If
        Next
        IsUpdating = False
    End Sub

    ''' <summary>
    ''' Item 0 in both template combos is a placeholder, so combo index k maps to
    ''' TopoReportTemplates(k - 1).
    ''' </summary>
    Private Sub UpdateReportTemplateCBX()
        CBX_TopoTemplate.Items.Add("Not defined")
        CBX_Template2.Items.Add("No template selected")
        For Each o As TopoPointReportTemplate In MyS.TopoReportTemplates
            CBX_TopoTemplate.Items.Add(o.Name)
            CBX_Template2.Items.Add(o.Name)
        Next
    End Sub

    ''' <summary>
    ''' As with the templates, combo index k maps to TopoMonitoringGroups(k - 1).
    ''' </summary>
    Private Sub UpdateTopoGroupCBX()
        CBX_MonitoringGroup.Items.Add("Not selected")
        CBX_TopoSets.Items.Add("Not selected")
        For Each o As DeepEx2.Monitoring.TopoMonitoring In MyS.TopoMonitoringGroups
            CBX_MonitoringGroup.Items.Add(o.Name)
            CBX_TopoSets.Items.Add(o.Name)
        Next
    End Sub


    ''' <summary>
    ''' GetVals stays False, so the constructor discards LL.
    ''' </summary>
    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub

    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Dim i As Integer = LST.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected; the editor group is then disabled.
        If i < 0 Then
            GroupBox3.Enabled = False
            Return
        End If
        GroupBox3.Enabled = True

        UpdateFRM(LL(i))
    End Sub

    Private Sub RBTN_New1_Click(sender As Object, e As EventArgs) Handles RBTN_New1.Click
        Dim PRI As New TopoPointReportInstance
        Dim n As Integer = LL.Count
        ' With two existing instances, the new one is named "Figure 3" with figure number "3".
        PRI.Name = "Figure " & CStr(n + 1)
        PRI.FigureNumber = CStr(n + 1)
        LL.Add(PRI)
        LST.Items.Add(PRI.Name)

        'we need to update the selected index
        LST.SelectedIndex = LL.Count - 1
    End Sub


    Private Sub RBTN_Delete1_Click(sender As Object, e As EventArgs) Handles RBTN_Delete1.Click
        Dim n As Integer = LST.SelectedIndex
        If n < 0 Then Return

        ' Both lists are removed at the same index to keep them aligned.
        LL.RemoveAt(n)
        LST.Items.RemoveAt(n)
        If LL.Count = 0 Then
            GroupBox3.Enabled = False
        Else
            ' Selects the previous item, or item 0 when the first item was deleted.
            LST.SelectedIndex = Math.Max(0, n - 1)
        End If


    End Sub

    Private Sub BTN_QuickGen_Click(sender As Object, e As EventArgs) Handles BTN_QuickGen.Click
        Dim n As Integer = CBX_TopoSets.SelectedIndex
        ' Both the group and template combos need a real selection, not their placeholder item 0.
        If n <= 0 Then
            Return

        End If

        n = n - 1 'first list item is "Not selected"
        Dim t As Integer = CBX_Template2.SelectedIndex
        t = t - 1
        If t < 0 Then Return
        If n < 0 Then Return 'sanity check
        Dim Lout As List(Of TopoPointReportInstance) =
            TopoPointReportGenerator.GenerateTopoInstancesAutoFromGroup(MyS.TopoMonitoringGroups(n), MyS.TopoReportTemplates(t), 4)

        If Lout Is Nothing Then Return

        'we must now rename the instances with proper numbers

        Dim cnt As Integer = LL.Count
        ' Numbering continues after the existing instances. With 3 in LL and 2 generated, they
        ' become "Figure 4" and "Figure 5".
        For Each pri As TopoPointReportInstance In Lout
            cnt += 1
            pri.FigureNumber = "Figure " & CStr(cnt)
            pri.Name = pri.FigureNumber
        Next

        LL.AddRange(Lout)

        ' LST is rebuilt from LL, which leaves no item selected.
        LST.Items.Clear()
        For Each o As TopoPointReportInstance In LL
            LST.Items.Add(o.Name)

        Next

    End Sub

    ''' <summary>
    ''' Validated runs when focus leaves the box. The list text is refreshed so LST shows the new
    ''' name.
    ''' </summary>
    Private Sub TXT_name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        Dim n As Integer = LST.SelectedIndex
        If n < 0 Then Return
        LL(n).Name = sender.Text
        LST.Items(n) = LL(n).Name

    End Sub

    Private Sub TXT_Figurename_Validated(sender As Object, e As EventArgs) Handles TXT_FigureName.Validated
        Dim n As Integer = LST.SelectedIndex
        If n < 0 Then Return
        LL(n).FigureNumber = sender.Text
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only on user picks, not when UpdateFRM sets SelectedIndex, so
    ''' loading an instance does not write back. The placeholder clears the tag to an empty string.
    ''' </summary>
    Private Sub CBX_TopoTemplate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TopoTemplate.SelectionChangeCommitted
        Dim n As Integer = LST.SelectedIndex
        If n < 0 Then Return
        Dim m As Integer = CBX_TopoTemplate.SelectedIndex - 1
        If m < 0 Then
            LL(n).UsesTemplateTag = ""
        Else
            LL(n).UsesTemplateTag = MyS.TopoReportTemplates(m).TAG
        End If
    End Sub

    ''' <summary>
    ''' PointTagList is kept as is when the group changes. The checked list is rebuilt for the new
    ''' group, or emptied when the placeholder is chosen.
    ''' </summary>
    Private Sub CBX_MonitoringGroup_SelectedCommitted(sender As Object, e As EventArgs) Handles CBX_MonitoringGroup.SelectionChangeCommitted
        Dim LSTind As Integer = LST.SelectedIndex
        If LSTind < 0 Then Return
        Dim CBX_ind As Integer = CBX_MonitoringGroup.SelectedIndex - 1
        If CBX_ind < 0 Then
            'The monitoring group is reset
            LL(LSTind).MonitoringGroupTag = ""
            CHK_ALL_PTS.Items.Clear()
        Else
            LL(LSTind).MonitoringGroupTag = MyS.TopoMonitoringGroups(CBX_ind).Tag
            UpdateChklist(LL(LSTind), CHK_ALL_PTS)
        End If

    End Sub

    ''' <summary>
    ''' ItemCheck fires before the state changes, so e.NewValue holds the new state. e.Index matches
    ''' mg.Measurements because of the order UpdateChklist used. The Contains checks keep the tag
    ''' list free of duplicates.
    ''' </summary>
    Private Sub CHK_ALL_PTS_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles CHK_ALL_PTS.ItemCheck
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Return
        If IsUpdating Then Return
        Dim o As TopoPointReportInstance = LL(i)
        Dim mg As DeepEx2.Monitoring.TopoMonitoring = MyS.ReturnTopoMonitoringGroupFromTag(o.MonitoringGroupTag)
        Dim j As Integer = e.Index
        Dim s As String = mg.Measurements(j).Tag
        If e.NewValue = CheckState.Checked Then
            If Not o.PointTagList.Contains(s) Then
                o.PointTagList.Add(s)
            End If
        Else
            If o.PointTagList.Contains(s) Then
                o.PointTagList.Remove(s)
            End If
        End If
        UpdatePTSlist(o, LST_PTS)
    End Sub

    Private Sub BTN_IMG_Import_Click(sender As Object, e As EventArgs) Handles BTN_ImportImage.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Return
        OpenImages1.Filter = "Image files (*.jpg)|*jpg|Bitmaps (*.bmp)|*.bmp"
        OpenImages1.ShowDialog()

    End Sub
    ''' <summary>
    ''' Copies the chosen file into the _TOPOTEMPLATES folder under MySite.MyFileDir, creating it if
    ''' needed. Only the bare file name is stored; for example "C:\a\b.jpg" is stored as "b.jpg".
    ''' </summary>
    Private Sub OpenImages1_Ok(sendeer As Object, e As EventArgs) Handles OpenImages1.FileOk
        Dim i As Integer = LST.SelectedIndex
        Dim s As String
        s = OpenImages1.FileName
        Try
            Dim target As String
            Dim newfile As String
            'find the file name
            Dim pos As Integer = s.LastIndexOf("\")
            newfile = s.Substring(pos + 1, s.Length - pos - 1)
            'get the target directory
            target = MySite.MyFileDir & "\_TOPOTEMPLATES\" & newfile
            If Not My.Computer.FileSystem.DirectoryExists(MySite.MyFileDir & "\_TOPOTEMPLATES\") Then
                My.Computer.FileSystem.CreateDirectory(MySite.MyFileDir & "\_TOPOTEMPLATES\")
            End If
            'copy the image to the directory
            If s <> target Then
                My.Computer.FileSystem.CopyFile(s, target)
            End If
            LST_Images.Items.Add(newfile)
            LL(i).ImagePathList.Add(newfile)
        Catch ex As Exception
            'error reading the image file
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' LST_Images was filled from ImagePathList in the same order, so index j addresses both.
    ''' </summary>
    Private Sub BTN_DeleteImage_Click(sender As Object, e As EventArgs) Handles BTN_DeleteImage.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Return
        Dim j As Integer = LST_Images.SelectedIndex
        If j < 0 Then Return
        LST_Images.Items.RemoveAt(j)
        LL(i).ImagePathList.RemoveAt(j)
    End Sub

    ''' <summary>
    ''' Click, unlike CheckedChanged, does not fire when UpdateFRM sets Checked, so only user clicks
    ''' write to the instance.
    ''' </summary>
    Private Sub CHK_ShowMapImage_Click(sender As Object, e As EventArgs) Handles CHK_ShowMapImage.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Return
        LL(i).ShowMapImage = CHK_ShowMapImage.Checked

    End Sub

    ''' <summary>
    ''' As with the map image box, only user clicks update ShowAlerts.
    ''' </summary>
    Private Sub CHK_ShowAlerts_Click(sender As Object, e As EventArgs) Handles CHK_ShowAlerts.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Return
        LL(i).ShowAlerts = CHK_ShowAlerts.Checked
    End Sub
End Class
End Namespace
