' Edits a working copy of the site's topo point report instances and writes it back only when the
' user confirms. The constructor fills the instance list and the combo boxes, clones the site list
' into MyL, then shows the form modally. OK sets GetVals and hides the form, while Cancel only
' hides it. Picking an entry in LST loads that instance into the controls, and each control's
' handler writes back into MyL at the same index. LST and MyL must therefore stay in the same
' order. Imported images are copied into a _TOPOTEMPLATES folder under the site directory and
' stored by file name only.
Namespace DEEPEX2014
Public Class FRM_TopoPointReportInstance

    ''' <summary>
    ''' Only the OK button sets this, so Cancel or closing the window leaves the site's list
    ''' untouched.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' Read by CBX_MonitoringSet's selected index, so entry m must match combo item m.
    ''' </summary>
    Public TPS_TAGS As New List(Of String)
    ''' <summary>
    ''' Filled in the same loop as CBX_Template's items, so combo index m maps to TEMPL_TAGS(m).
    ''' </summary>
    Public TEMPL_TAGS As New List(Of String)

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.

        UpdateLst(MOD_InclinoViewer.MySite.TopoReportInstances)
        ' All edits go into this copy, so changes made before Cancel never reach the site list.
        ' LST was filled from the same source list, so LST indexes address MyL.
        MyL = MOD_TopoPointReportTemplate.TopoPointReportInstance.CloneList(MOD_InclinoViewer.MySite.TopoReportInstances)

        UpdateMonitoringSetList(CBX_MonitoringSet, MOD_InclinoViewer.MySite.TopoMonitoringGroups)
        UpdateTemplateCbox(CBX_Template, MOD_InclinoViewer.MySite.TopoReportTemplates)
        If MyL IsNot Nothing Then
            If MyL.Count > 0 Then
                ' Setting the index raises SelectedIndexChanged, which loads the first instance
                ' into the editing controls.
                LST.SelectedIndex = 0
            End If
        End If

        ' The call blocks until Hide ends the modal loop, so the code below runs only after OK or
        ' Cancel.
        ShowDialog()

        If GetVals = True Then
            MOD_InclinoViewer.MySite.TopoReportInstances.Clear()
            ' The site list is replaced by the CloneList result of MyL, not by MyL itself.
            MOD_InclinoViewer.MySite.TopoReportInstances = MOD_TopoPointReportTemplate.TopoPointReportInstance.CloneList(MyL)
        End If


    End Sub

    Private Sub TOG_SELECT_PTS_PressedChanged(sender As Object, e As EventArgs) Handles TOG_SELECT_PTS.PressedChanged

        CHKL_AVAILABLE_PTS.Visible = TOG_SELECT_PTS.Pressed

    End Sub


    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Adds one entry per instance in list order, which is what lets LST.SelectedIndex index MyL.
    ''' </summary>
    Private Sub UpdateLst(ByRef L As List(Of MOD_TopoPointReportTemplate.TopoPointReportInstance))

        Dim efrom As MOD_TopoPointReportTemplate.TopoPointReportInstance
        LST.Items.Clear()
        For Each efrom In L
            LST.Items.Add(efrom.Name)
        Next

    End Sub


    Private Sub UpdateFRM(ByRef o As MOD_TopoPointReportTemplate.TopoPointReportInstance, ByRef LT As List(Of MOD_TopoPointReportTemplate.TopoPointReportTemplate), ByRef TPS As List(Of DeepEx2.Monitoring.TopoMonitoring))


        TXT_Name.Text = o.Name
        CHK_IncludeInReport.Checked = o.IncludeInReport


        TXT_FigureName.Text = o.FigureNumber

        ' The template is looked up by its tag in LT. An unset or unknown tag shows "Not
        ' selected".
        Dim tempg As MOD_TopoPointReportTemplate.TopoPointReportTemplate = MOD_TopoPointReportTemplate.TopoPointReportTemplate.GetTemplateByTag(o.UsesTemplateTag, LT)
        If tempg IsNot Nothing Then
            CBX_Template.Text = tempg.Name
        Else
            CBX_Template.Text = "Not selected"
        End If

        Dim targ As DeepEx2.Monitoring.TopoMonitoring
        For Each targ In TPS
        Next


        ' The group is looked up by tag on the site. The point list is cleared whether or not a
        ' group is found.
        Dim tpset As DeepEx2.Monitoring.TopoMonitoring = MOD_InclinoViewer.MySite.ReturnTopoMonitoringGroupFromTag(o.MonitoringGroupTag)
        CHKL_AVAILABLE_PTS.Items.Clear()
        If tpset IsNot Nothing Then


            Dim h As Integer = -1

            Dim tp As DeepEx2.Monitoring.TopoMeasurementSet
            For Each tp In tpset.Measurements
                h += 1
            Next


        End If

        ' Rebuilt in ImagePathList order so BTN_DeleteImage_Click can remove the same index from
        ' both.
        LST_Images.Items.Clear()
        Dim im As String
        For Each im In o.ImagePathList
            LST_Images.Items.Add(im)
        Next


    End Sub


    Private Sub UpdateMonitoringSetList(ByRef C As ComboBox, ByRef TPS As List(Of DeepEx2.Monitoring.TopoMonitoring))
        C.Items.Clear()
        Dim targ As DeepEx2.Monitoring.TopoMonitoring
        For Each targ In TPS
        Next
    End Sub


    Private Sub UpdateTemplateCbox(ByRef c As ComboBox, ByRef T As List(Of MOD_TopoPointReportTemplate.TopoPointReportTemplate))
        c.Items.Clear()
        Dim p As MOD_TopoPointReportTemplate.TopoPointReportTemplate

        For Each p In T
            c.Items.Add(p.Name)
            TEMPL_TAGS.Add(p.TAG)
        Next

    End Sub

    Private MyL As New List(Of MOD_TopoPointReportTemplate.TopoPointReportInstance)

    Private Sub LST_Click(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged

        Dim n As Integer = LST.SelectedIndex

        ' SelectedIndex is -1 when nothing is selected, and the editing group is then disabled.
        If n >= 0 Then
            GroupBox2.Enabled = True
            UpdateFRM(MyL(n), MOD_InclinoViewer.MySite.TopoReportTemplates, MOD_InclinoViewer.MySite.TopoMonitoringGroups)
        Else
            GroupBox2.Enabled = False
        End If


    End Sub

    Private Sub CHKL_AVAILABLE_PTS_SelectedIndexChanged(sender As Object, e As ItemCheckEventArgs) Handles CHKL_AVAILABLE_PTS.ItemCheck

    End Sub

    ''' <summary>
    ''' Validated fires when focus leaves the box. The text goes into the selected instance, but the
    ''' LST entry keeps its old text until UpdateLst runs again.
    ''' </summary>
    Private Sub TXT_Name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Dim n As Integer = LST.SelectedIndex

        If n >= 0 Then
            MyL.Item(n).Name = sender.Text
        End If
    End Sub

    Private Sub TXT_FigureName_Validated(sender As Object, e As EventArgs) Handles TXT_FigureName.Validated
        ErrorProvider1.SetError(sender, "")
        Dim n As Integer = LST.SelectedIndex

        If n >= 0 Then
            MyL.Item(n).FigureNumber = sender.Text
        End If
    End Sub

    ''' <summary>
    ''' Click fires after the check state has toggled, so Checked holds the new value.
    ''' </summary>
    Private Sub CHK_IncludeInReport_Click(sender As Object, e As EventArgs) Handles CHK_IncludeInReport.Click
        Dim n As Integer = LST.SelectedIndex
        If n >= 0 Then
            MyL.Item(n).IncludeInReport = CHK_IncludeInReport.Checked
        End If
    End Sub

    Private Sub CBX_Template_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBX_Template.SelectedValueChanged
        Dim n As Integer = LST.SelectedIndex
        If n >= 0 Then
            Dim m As Integer = CBX_Template.SelectedIndex
            If m >= 0 Then
                ' For example, choosing the third template gives m = 2, so the instance stores
                ' TEMPL_TAGS(2).
                MyL.Item(n).UsesTemplateTag = TEMPL_TAGS.Item(m)
            End If
        End If
    End Sub

    Private Sub CBX_MonitoringSet_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBX_MonitoringSet.SelectedValueChanged
        Dim n As Integer = LST.SelectedIndex
        If n >= 0 Then
            Dim m As Integer = CBX_MonitoringSet.SelectedIndex
            If m >= 0 Then
                MyL.Item(n).MonitoringGroupTag = TPS_TAGS.Item(m)
            End If
        End If
    End Sub

    Private Sub BTN_IMG_Import_Click(sender As Object, e As EventArgs) Handles BTN_ImportImage.Click

        Dim n As Integer = LST.SelectedIndex
        If n >= 0 Then
            ' Filter entries come in description|pattern pairs.
            OpenImages1.Filter = "Image files (*.jpg)|*jpg|Bitmaps (*.bmp)|*.bmp"
            OpenImages1.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' FileOk fires only when the user confirms a file. The dialog is opened only while an instance
    ''' is selected, so h indexes MyL.
    ''' </summary>
    Private Sub OpenImages1_Ok(sendeer As System.Object, e As System.EventArgs) Handles OpenImages1.FileOk
        Dim h As Integer = LST.SelectedIndex
        Dim q As String = OpenImages1.FileName

        Try
            Dim fnm As String
            Dim imageName As String
            Dim i As Integer = q.LastIndexOf("\")
            ' For example, "C:\pics\a.jpg" gives i = 7 and Substring(8, 13 - 7 - 1 = 5), which is
            ' "a.jpg".
            imageName = q.Substring(i + 1, q.Length - i - 1)
            fnm = MOD_InclinoViewer.MySite.MyFileDir & "\_TOPOTEMPLATES\" & imageName
            If My.Computer.FileSystem.DirectoryExists(MOD_InclinoViewer.MySite.MyFileDir & "\_TOPOTEMPLATES\") = False Then
                My.Computer.FileSystem.CreateDirectory(MOD_InclinoViewer.MySite.MyFileDir & "\_TOPOTEMPLATES\")
            End If
            ' The copy is skipped when the chosen file is already the target. CopyFile throws if
            ' the target exists, and the catch shows the message without adding the image.
            If q <> fnm Then
                My.Computer.FileSystem.CopyFile(q, fnm)
            End If

            ' This is reached only after the copy succeeds, so the list box and ImagePathList each
            ' gain the same name.
            LST_Images.Items.Add(imageName)
            MyL(h).ImagePathList.Add(imageName)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)

        End Try


    End Sub

    Private Sub BTN_DeleteImage_Click(sender As Object, e As EventArgs) Handles BTN_DeleteImage.Click
        Dim h As Integer = LST.SelectedIndex
        If h >= 0 Then
            Dim k As Integer = LST_Images.SelectedIndex
            If k >= 0 Then
                ' The same index is removed from both the list box and ImagePathList so they stay
                ' aligned.
                LST_Images.Items.RemoveAt(k)
                MyL(h).ImagePathList.RemoveAt(k)
            End If
        End If


    End Sub
End Class
End Namespace
