' Handlers for the DXF view window's settings menu and option controls. Four drawing states share
' one pattern: drState1, drState2, drState3 and drState4 are re-rendered with view index 0, 1, 2
' and 3. Each control handler writes one value into that state's project settings, calls render
' when the change alters the drawing, and then calls updateView. Any exception inside a handler is
' caught and dropped, so a failed change leaves the window as it was with no message. The restore
' command swaps the settings file on disk and closes the window.
Imports System.IO
Imports System.Math
Imports DEEPEX2014.CalnotoCad
Imports OpenTK

Namespace DEEPEX2014
Partial Public Class FRM_DXFview
    Inherits System.Windows.Forms.Form

#Region "tb caption checkboxes"

    ''' <summary>
    ''' Swaps the current settings file and its .bak in three renames: .bak to .tmp, current to
    ''' .bak, then .tmp to current. The .tmp step is needed because File.Move throws when the target
    ''' already exists. Without it, the current file could not take the .bak name while the old
    ''' backup still held it. After a restore, the settings that were in use become the new backup,
    ''' so a second restore swaps them back.
    ''' </summary>
    Private Sub RestoreSettingsFromLastBackupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestoreSettingsFromLastBackupToolStripMenuItem.Click
        ' recall backup default backup settings file (explicit load of .bak at this folder will avoid backup settings substitution when app exits)
        Dim UserDir As String = GetDeepEXDocumentsFolder() + "\"
        Dim tempFold As String = UserDir & TemporaryFilesDirectory & "DXFsettings"
        Dim sourcefile As String = tempFold & "\" & "viewSettings.xml"

        ' This check runs before the confirmation prompt, so the user is never asked to confirm a
        ' restore that cannot happen.
        If Not File.Exists(sourcefile & ".bak") Then
            MessageBox.Show("Backup file not found", "Restore Settings from backup", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim result = MessageBox.Show("This action will close the window and restore last backed up settings the next time it is opened." & vbCrLf & vbCrLf & "Are you sure?", "Restore Settings from backup", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)

        If result <> DialogResult.OK Then
            Exit Sub
        End If

        ' Creates the folder before any rename runs. CreateDirectory does nothing if the folder
        ' already exists.
        Directory.CreateDirectory(tempFold)
        Try
            ' The backup is checked again because it may have gone while the prompt was open. On
            ' that exit the window stays open and flagSaveOnExit keeps its value.
            If File.Exists(sourcefile & ".bak") Then
                File.Move(sourcefile & ".bak", sourcefile & ".tmp")
            Else
                Exit Sub
            End If

            ' There may be no current settings file yet. In that case the backup simply becomes
            ' the current file and no new .bak is left.
            If File.Exists(sourcefile) Then
                File.Move(sourcefile, sourcefile & ".bak")
            End If

            ' If an earlier move threw, control jumps to the empty Catch, the later moves are
            ' skipped, and the window still closes below.
            File.Move(sourcefile & ".tmp", sourcefile)

        Catch ex As Exception

        End Try

        ' The flag is cleared before Close, so the close path sees save-on-exit switched off and
        ' the restored file is not replaced when the window closes.
        flagSaveOnExit = False
        Me.Close()

    End Sub

    ''' <summary>
    ''' The three axes handlers differ only in the state and index they use: drState1 with 0,
    ''' drState3 with 2 and drState4 with 3. The setting is written first so that render picks it
    ''' up, and updateView then shows the result.
    ''' </summary>
    Private Sub CheckBoxRenderAxesDS_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxRenderAxesDS.CheckedChanged
        Try
            Dim cb As CheckBox = CType(sender, CheckBox)
            drState1.getProject.settings.settingsShowElevationAxes = cb.Checked
            drState1.getProject.render(0, True, MOD_3D_Project.Project3D)
            drState1.updateView()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CheckBoxRenderAxesSketch_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxRenderAxesSketch.CheckedChanged
        Try
            Dim cb As CheckBox = CType(sender, CheckBox)
            drState3.getProject.settings.settingsShowElevationAxes = cb.Checked
            drState3.getProject.render(2, True, MOD_3D_Project.Project3D)
            drState3.updateView()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CheckBoxRenderAxesPres_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxRenderAxesPres.CheckedChanged
        Try
            Dim cb As CheckBox = CType(sender, CheckBox)
            drState4.getProject.settings.settingsShowElevationAxes = cb.Checked
            drState4.getProject.render(3, True, MOD_3D_Project.Project3D)
            drState4.updateView()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The wall view (drState2, index 1) has a different toggle from the other views: it switches
    ''' the extra wall information rather than the axes.
    ''' </summary>
    Private Sub CheckBoxWallExtraInfo_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxWallExtraInfo.CheckedChanged
        Try
            Dim cb As CheckBox = CType(sender, CheckBox)
            drState2.getProject.settings.settingsWallViewShowExtraWallInfo = cb.Checked
            drState2.getProject.render(1, True, MOD_3D_Project.Project3D)
            drState2.updateView()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The dialog receives all four projects and the index of the active tab. Its result is not
    ''' acted on, and initSettingsControls runs after every close so the controls match whatever the
    ''' dialog left in the settings.
    ''' </summary>
    Private Sub SetupTemplatesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetupTemplatesToolStripMenuItem.Click
        Dim f As New FRM_DXFtemplates
        Dim res As DialogResult
        f.init(drState1.getProject, drState2.getProject, drState3.getProject, drState4.getProject, TabControlView.SelectedIndex, False)
        res = f.ShowDialog()
        If res = DialogResult.OK Then
        End If
        initSettingsControls()
    End Sub

    ''' <summary>
    ''' Template mode and column mode take turns on the panel. When the box is checked, the template
    ''' combo and the viewport options are shown and the columns slider and its label are hidden.
    ''' When it is unchecked, the reverse happens.
    ''' </summary>
    Private Sub CheckBoxUseTemplateDS_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxUseTemplateDS.CheckedChanged
        Try
            Dim cb As CheckBox = CType(sender, CheckBox)
            drState1.getProject.settings.settingUseTemplate = cb.Checked
            drState1.getProject.render(0, True, MOD_3D_Project.Project3D)
            ComboBoxTemplatesDS.Visible = cb.Checked
            CheckBoxDrawViewportsDS.Visible = cb.Checked
            CheckBoxSingleStagePerViewportDS.Visible = cb.Checked
            TrackBarColumnsDS.Visible = Not cb.Checked
            LabelColumnsDS.Visible = Not cb.Checked
            drState1.updateView()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The wall tab has no single-stage or columns controls, so only the template combo and the
    ''' viewport checkbox are toggled.
    ''' </summary>
    Private Sub CheckBoxUseTemplateWall_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxUseTemplateWall.CheckedChanged
        Try
            Dim cb As CheckBox = CType(sender, CheckBox)
            drState2.getProject.settings.settingUseTemplate = cb.Checked
            drState2.getProject.render(1, True, MOD_3D_Project.Project3D)
            ComboBoxTemplatesWall.Visible = cb.Checked
            CheckBoxDrawViewportsWall.Visible = cb.Checked
            drState2.updateView()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CheckBoxUseTemplateSketch_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxUseTemplateSketch.CheckedChanged
        Try
            Dim cb As CheckBox = CType(sender, CheckBox)
            drState3.getProject.settings.settingUseTemplate = cb.Checked
            drState3.getProject.render(2, True, MOD_3D_Project.Project3D)
            ComboBoxTemplatesSketch.Visible = cb.Checked
            CheckBoxDrawViewportsSketch.Visible = cb.Checked
            CheckBoxSingleStagePerViewportSketch.Visible = cb.Checked
            TrackBarColumnsSketch.Visible = Not cb.Checked
            LabelColumnsSketch.Visible = Not cb.Checked
            drState3.updateView()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The results tab follows the same layout switch, with drState4 rendered at index 3.
    ''' </summary>
    Private Sub CheckBoxUseTemplateResults_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxUseTemplateResults.CheckedChanged
        Try
            Dim cb As CheckBox = CType(sender, CheckBox)

            drState4.getProject.settings.settingUseTemplate = cb.Checked
            drState4.getProject.render(3, True, MOD_3D_Project.Project3D)
            ComboBoxTemplatesRes.Visible = cb.Checked
            CheckBoxDrawViewportsRes.Visible = cb.Checked
            CheckBoxSingleStagePerViewportRes.Visible = cb.Checked
            TrackBarColumnsPres.Visible = Not cb.Checked
            LabelColumnsPres.Visible = Not cb.Checked
            drState4.updateView()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The combo's displayed text is stored as the template name, so the setting holds whatever
    ''' text is shown, even when no list item is selected.
    ''' </summary>
    Private Sub ComboBoxTemplatesDS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxTemplatesDS.SelectedIndexChanged
        Try
            Dim cb As ComboBox = CType(sender, ComboBox)
            drState1.getProject.settings.settingTemplateName = cb.Text
            drState1.getProject.render(0, True, MOD_3D_Project.Project3D)
            drState1.updateView()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ComboBoxTemplatesWall_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxTemplatesWall.SelectedIndexChanged
        Try
            Dim cb As ComboBox = CType(sender, ComboBox)
            drState2.getProject.settings.settingTemplateName = cb.Text
            drState2.getProject.render(1, True, MOD_3D_Project.Project3D)
            drState2.updateView()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ComboBoxTemplatesSketch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxTemplatesSketch.SelectedIndexChanged
        Try
            Dim cb As ComboBox = CType(sender, ComboBox)
            drState3.getProject.settings.settingTemplateName = cb.Text
            drState3.getProject.render(2, True, MOD_3D_Project.Project3D)
            drState3.updateView()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ComboBoxTemplatesRes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxTemplatesRes.SelectedIndexChanged
        Try
            Dim cb As ComboBox = CType(sender, ComboBox)
            drState4.getProject.settings.settingTemplateName = cb.Text
            drState4.getProject.render(3, True, MOD_3D_Project.Project3D)
            drState4.updateView()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Starts command 1002 and sizes its active accessory from the template's stored viewport
    ''' dimensions. For example, with baseTxtHt 2, scaleToBaseTextHtFactor 1 and viewportWidth 20,
    ''' scf is 2*1*5 = 10 and the width becomes 200. The name is "VP" plus the viewport count plus
    ''' one, so with 2 viewports it is "VP3".
    ''' </summary>
    Private Sub ButtonDefineViewportDS_Click(sender As Object, e As EventArgs)
        Dim templateDxfName As String = drState1.getProject().getFilenameInFolder(ComboBoxTemplatesDS.Text, "DXFtemplates", ".dxf")

        Dim ocf As String = drState1.getProject().getFilenameInFolder(ComboBoxTemplatesDS.Text, "DXFtemplates", ".dxf.xml")
        Dim B As New templateSettings
        Dim ts As New templateSettings
        ' If the template's .dxf.xml file is absent, ts keeps the default values of a new
        ' templateSettings.
        If File.Exists(ocf) Then
            ' importFromXML is called on the helper instance B and returns a new settings object,
            ' which replaces ts.
            ts = B.importFromXML(ocf)
        Else

        End If

        Dim scf As Double = drState1.getProject.settings.baseTxtHt * drState1.getProject.settings.scaleToBaseTextHtFactor * 5
        ' initCommand runs before the size and name are set, so it must already have created
        ' activeAccessory by the time these lines run.
        drState1.CLI.initCommand(1002)
        drState1.CLI.activeAccessory.size.x = Val(ts.viewportWidth * scf)
        drState1.CLI.activeAccessory.size.y = Val(ts.viewportHeight * scf)
        drState1.CLI.activeAccessory.name = "VP" & CStr(drState1.getProject.viewports.Count + 1)

    End Sub

    ''' <summary>
    ''' The same checkbox sets both the persisted setting and the project's drawOverlays flag. Only
    ''' updateView follows, with no re-render.
    ''' </summary>
    Private Sub CheckBoxDrawViewportsDS_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxDrawViewportsDS.CheckedChanged
        Try
            Dim cb As CheckBox = CType(sender, CheckBox)
            drState1.getProject.settings.settingDrawViewports = cb.Checked
            drState1.getProject.flag.drawOverlays = cb.Checked
            drState1.updateView()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CheckBoxDrawViewportsWall_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxDrawViewportsWall.CheckedChanged
        Try
            Dim cb As CheckBox = CType(sender, CheckBox)

            drState2.getProject.settings.settingDrawViewports = cb.Checked
            drState2.getProject.flag.drawOverlays = cb.Checked
            drState2.updateView()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CheckBoxDrawViewportsSketch_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxDrawViewportsSketch.CheckedChanged
        Try
            Dim cb As CheckBox = CType(sender, CheckBox)

            drState3.getProject.settings.settingDrawViewports = cb.Checked
            drState3.getProject.flag.drawOverlays = cb.Checked
            drState3.updateView()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CheckBoxDrawViewportsRes_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxDrawViewportsRes.CheckedChanged
        Try
            Dim cb As CheckBox = CType(sender, CheckBox)

            drState4.getProject.settings.settingDrawViewports = cb.Checked
            drState4.getProject.flag.drawOverlays = cb.Checked
            drState4.updateView()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The single-stage option exists only for the DS, sketch and results tabs. Each one re-renders
    ''' its own state at index 0, 2 or 3.
    ''' </summary>
    Private Sub CheckBoxSingleStagePerViewportDS_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxSingleStagePerViewportDS.CheckedChanged
        Try
            Dim cb As CheckBox = CType(sender, CheckBox)

            drState1.getProject.settings.settingSingleViewport = cb.Checked
            drState1.getProject.render(0, True, MOD_3D_Project.Project3D)
            drState1.updateView()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CheckBoxSingleStagePerViewportSketch_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxSingleStagePerViewportSketch.CheckedChanged
        Try
            Dim cb As CheckBox = CType(sender, CheckBox)

            drState3.getProject.settings.settingSingleViewport = cb.Checked
            drState3.getProject.render(2, True, MOD_3D_Project.Project3D)
            drState3.updateView()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CheckBoxSingleStagePerViewportRes_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxSingleStagePerViewportRes.CheckedChanged
        Try
            Dim cb As CheckBox = CType(sender, CheckBox)

            drState4.getProject.settings.settingSingleViewport = cb.Checked
            drState4.getProject.render(3, True, MOD_3D_Project.Project3D)
            drState4.updateView()
        Catch ex As Exception

        End Try
    End Sub

#End Region
End Class
End Namespace
