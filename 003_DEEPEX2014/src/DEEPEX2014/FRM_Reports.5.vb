' Lets the user edit the report template, choose which design sections and stages go into a
' report, and then build that report for preview or export. Most handlers write a control's value
' straight into the shared template object, usually skipping the write when template is Nothing.
' Stage-graph editing finds its target through the ListElement.item index held by each
' lstStageGraphs entry, not through the list position. Report buttons build an XtraReport through
' the Reports module, then show it in a modal preview or pass it to the PDF or Word export
' helpers. ListElement, ModelElement and SectionList are small holders for list entries, tree-node
' tags and section indices.
Namespace DEEPEX2014
Partial Public Class FRM_Reports
    Inherits System.Windows.Forms.Form

    Private Sub grLine1_Validated(sender As Object, e As System.EventArgs) Handles grLine1.Validated
        Dim t As Integer
        Dim c As Integer

        ' The edit applies to the graph picked in the list; with no selection (index -1) the text
        ' is dropped.
        t = lstStageGraphs.SelectedIndex
        If t >= 0 And t <= (lstStageGraphs.Items.Count - 1) Then
            ' The list entry carries the template array index, so c can differ from the list
            ' position t.
            c = CInt(DirectCast(lstStageGraphs.SelectedItem, ListElement).item)
            template.stageGraphs(c).title = grLine1.Text
            ' The entry is replaced, not just edited, so the list redraws with the new title;
            ' ListElement.ToString supplies the displayed text.
            lstStageGraphs.Items(t) = New ListElement(template.stageGraphs(c).title, c)
        End If
    End Sub

    Private Sub grLine2_Validated(sender As Object, e As System.EventArgs) Handles grLine2.Validated
        Dim t As Integer
        Dim c As Integer

        t = lstStageGraphs.SelectedIndex
        If t >= 0 And t <= (lstStageGraphs.Items.Count - 1) Then
            c = CInt(DirectCast(lstStageGraphs.SelectedItem, ListElement).item)
            ' The description is not part of the list text, so no list refresh is needed here.
            template.stageGraphs(c).descr = grLine2.Text
        End If
    End Sub

    Private Sub chkToPrint_Validated(sender As Object, e As System.EventArgs) Handles chkToPrint.Validated
        Dim t As Integer
        Dim c As Integer

        t = lstStageGraphs.SelectedIndex
        If t >= 0 And t <= (lstStageGraphs.Items.Count - 1) Then
            c = CInt(DirectCast(lstStageGraphs.SelectedItem, ListElement).item)
            ' lstStageGraphs_ItemCheck writes this same print flag, so whichever control changed
            ' last wins.
            template.stageGraphs(c).print = chkToPrint.Checked
        End If

    End Sub

    Private Sub chkStageCurves_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles chkStageCurves.ItemCheck
        Dim t As Integer
        Dim c As Integer

        t = lstStageGraphs.SelectedIndex
        If t >= 0 And t <= (lstStageGraphs.Items.Count - 1) Then
            c = CInt(DirectCast(lstStageGraphs.SelectedItem, ListElement).item)
            ' The user's requested state goes to setGraph, and its Boolean result becomes the
            ' state that is kept, so the template can refuse a curve. Example: checking item 2
            ' calls setGraph(2, True); if that returns False, the box stays unchecked.
            e.NewValue = CInt(IIf(template.stageGraphs(c).setGraph(e.Index, CBool(IIf(e.NewValue = CheckState.Checked, True, False))), CheckState.Checked, CheckState.Unchecked))
        End If
    End Sub

    Private Sub chkStageCurves_Validated(sender As Object, e As System.EventArgs) Handles chkStageCurves.Validated
        Dim t As Integer
        Dim i As Integer
        Dim c As Integer

        t = lstStageGraphs.SelectedIndex
        ' Any error in the loop below is skipped, and the loop goes on with the next item.
        On Error Resume Next
        If t >= 0 And t <= (lstStageGraphs.Items.Count - 1) Then
            c = CInt(DirectCast(lstStageGraphs.SelectedItem, ListElement).item)
            ' Copies every checkbox state into the selected graph when the control loses focus, as
            ' a full pass that follows the per-item ItemCheck updates.
            For i = 0 To chkStageCurves.Items.Count - 1
                ' Each item is read through a late-bound checked member.
                template.stageGraphs(c).setGraph(i, chkStageCurves.Items(i).checked)
            Next i
        End If

    End Sub
    Private Sub grNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grNew.Click
        ' A template with no graphs starts with a one-slot array; otherwise the array grows by
        ' one, keeping the existing graphs.
        If template.stageGraphs Is Nothing Then
            ReDim template.stageGraphs(0)
        Else
            ' Example: with graphs at 0..2, the upper bound becomes 3 and the new graph is stored
            ' at index 3.
            ReDim Preserve template.stageGraphs(template.stageGraphs.GetUpperBound(0) + 1)
        End If
        ' The default name uses the form's counter, so names in a session run Untitled0, Untitled1
        ' and so on.
        template.stageGraphs(template.stageGraphs.GetUpperBound(0)) = New StageGraph(True, "Untitled" & CStr(counter), "", 10)
        counter = counter + 1
        ' The first curve is switched on so a new graph never starts with no curves.
        template.stageGraphs(template.stageGraphs.GetUpperBound(0)).setGraph(0, True)
        populateStageGraphs()
        ' Selects the last list entry after the list is rebuilt, then refreshes the editing
        ' controls.
        If lstStageGraphs.Items.Count > 0 Then lstStageGraphs.SelectedIndex = lstStageGraphs.Items.Count - 1
        updateStageGraphs()
    End Sub

    Private Sub grDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grDelete.Click
        Dim t As Integer
        Dim i As Integer
        t = lstStageGraphs.SelectedIndex
        ' The selected list position t is used directly as the array position of the graph to
        ' remove.
        If t >= 0 And t < lstStageGraphs.Items.Count Then
            ' Shifts every later graph down one slot to close the gap. Example: graphs 0..3 with t
            ' = 1 move 2 and 3 into 1 and 2.
            For i = t To template.stageGraphs.GetUpperBound(0) - 1
                template.stageGraphs(i) = template.stageGraphs(i + 1)
            Next i
            ' Dropping the last slot shrinks the upper bound by one; removing the only graph
            ' leaves a zero-length array, which grNew_Click then grows from index 0.
            ReDim Preserve template.stageGraphs(template.stageGraphs.GetUpperBound(0) - 1)
            populateStageGraphs()
            updateStageGraphs()
        End If
    End Sub

    Private Sub chkStep_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkStep.Click
        If Not (template Is Nothing) Then template.detailResults.useStep = chkStep.Checked
    End Sub

    Private Sub numStep_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numStep.TextChanged
        ' CInt rounds the control's value to the nearest integer, with halves going to the even
        ' value.
        If Not (template Is Nothing) Then template.detailResults.steps = CInt(numStep.Value)
    End Sub
    ''' <summary>
    ''' Builds the quick summary for the current design section and shows it in a modal preview;
    ''' nothing is shown when the builder returns Nothing.
    ''' </summary>
    Private Sub brep111_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles brep111.Click, brep1.ButtonClick
        Dim report As DevExpress.XtraReports.UI.XtraReport
        Dim printTool As DevExpress.XtraReports.UI.ReportPrintTool
        Cursor = Cursors.WaitCursor
        report = Reports.createReportQuickSummary(nDesignSection, True, True)
        If Not (report Is Nothing) Then
            printTool = New DevExpress.XtraReports.UI.ReportPrintTool(report)
            ' SaveState False keeps the preview window from saving its size and layout between
            ' runs.
            printTool.PreviewForm.SaveState = False
            CType(printTool.PreviewForm, Form).StartPosition = FormStartPosition.CenterScreen
            ' Blocks until the preview closes, so the cursor is reset only after the user is done.
            printTool.ShowPreviewDialog()
        End If
        Cursor = Cursors.Arrow
    End Sub
    Private Sub brep121_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles brep121.Click
        Dim report As DevExpress.XtraReports.UI.XtraReport
        Dim printTool As DevExpress.XtraReports.UI.ReportPrintTool
        Cursor = Cursors.WaitCursor
        ' Same preview flow as brep111_Click, but the summary covers all design sections.
        report = Reports.createReportQuickSummaryAllDS
        If Not (report Is Nothing) Then
            printTool = New DevExpress.XtraReports.UI.ReportPrintTool(report)
            printTool.PreviewForm.SaveState = False
            CType(printTool.PreviewForm, Form).StartPosition = FormStartPosition.CenterScreen
            printTool.ShowPreviewDialog()
        End If
        Cursor = Cursors.Arrow
    End Sub
    Private Sub brep131_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles brep131.Click
        Dim report As DevExpress.XtraReports.UI.XtraReport
        Dim printTool As DevExpress.XtraReports.UI.ReportPrintTool
        Cursor = Cursors.WaitCursor
        ' The summary is built for the current stage of the current design section.
        report = Reports.createReportQuickSummaryScreen(nDesignSection, Project3D.designSections(nDesignSection).StageCur)
        If Not (report Is Nothing) Then
            printTool = New DevExpress.XtraReports.UI.ReportPrintTool(report)
            printTool.PreviewForm.SaveState = False
            CType(printTool.PreviewForm, Form).StartPosition = FormStartPosition.CenterScreen
            printTool.ShowPreviewDialog()
        End If
        Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Shared by three buttons; it builds a template-driven report for the selected design
    ''' sections.
    ''' </summary>
    Private Sub brep211_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles brep211.Click, brep2.ButtonClick, brep221.Click
        Dim printTool As DevExpress.XtraReports.UI.ReportPrintTool
        Dim report As DevExpress.XtraReports.UI.XtraReport
        Dim doElementalOutput As Boolean

        Cursor = Cursors.WaitCursor

        ' Per-element wall output is included only when the option is on and wall element results
        ' are not set to be hidden.
        doElementalOutput = OptionIncludeWallElementsB
        If MOD_WallElements.OptionHideWallElementResutls Then doElementalOutput = False

        report = Reports.createReportFromTemplateSelDS(template, doElementalOutput)
        ' Storing the report in current_report_reference hooks its BeforePrint event to
        ' XtraReport1_BeforePrint, so the watermark is applied again whenever it prints.
        Me.current_report_reference = report
        Reports.SetTextWatermark(report)
        If Not (report Is Nothing) Then
            printTool = New DevExpress.XtraReports.UI.ReportPrintTool(report)
            printTool.PreviewForm.SaveState = False
            CType(printTool.PreviewForm, Form).StartPosition = FormStartPosition.CenterScreen
            printTool.ShowPreviewDialog()
        End If
        Cursor = Cursors.Arrow
    End Sub
    Private Sub brep231_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles brep231.Click
        Dim report As DevExpress.XtraReports.UI.XtraReport
        Dim printTool As DevExpress.XtraReports.UI.ReportPrintTool
        Dim doElementalOutput As Boolean

        Cursor = Cursors.WaitCursor
        doElementalOutput = OptionIncludeWallElementsB
        If MOD_WallElements.OptionHideWallElementResutls Then doElementalOutput = False

        ' Same build as brep211_Click, but the report is not kept in current_report_reference, so
        ' no BeforePrint hook is attached.
        report = Reports.createReportFromTemplateSelDS(template, doElementalOutput)
        If Not (report Is Nothing) Then
            printTool = New DevExpress.XtraReports.UI.ReportPrintTool(report)
            printTool.PreviewForm.SaveState = False
            CType(printTool.PreviewForm, Form).StartPosition = FormStartPosition.CenterScreen
            printTool.ShowPreviewDialog()
        End If
        Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Writes the report to a PDF only when the user confirms a file name; on cancel or a Nothing
    ''' report nothing happens.
    ''' </summary>
    Private Sub askExportPDF(ByRef report As DevExpress.XtraReports.UI.XtraReport)
        Dim saveFile As SaveFileDialog
        Dim saveResult As DialogResult

        If Not (report Is Nothing) Then
            saveFile = New SaveFileDialog
            saveFile.Filter = "PDF Document(*.pdf)" & """" & "|*.pdf"
            saveFile.FilterIndex = 0
            ' AddExtension makes the dialog add the filter's extension when the user types a name
            ' without one.
            saveFile.AddExtension = True
            saveResult = saveFile.ShowDialog()
            If saveResult = System.Windows.Forms.DialogResult.OK Then
                report.ExportToPdf(saveFile.FileName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as askExportPDF, but the file is written through Reports.exportToWord as RTF.
    ''' </summary>
    Private Sub askExportWord(ByRef report As DevExpress.XtraReports.UI.XtraReport)
        Dim saveFile As SaveFileDialog
        Dim saveResult As DialogResult

        If Not (report Is Nothing) Then
            saveFile = New SaveFileDialog
            saveFile.Filter = "Word Document (TODO.doc) (*.rtf)" & """" & "|*.rtf"
            saveFile.FilterIndex = 0
            saveFile.AddExtension = True
            saveResult = saveFile.ShowDialog
            If saveResult = System.Windows.Forms.DialogResult.OK Then
                Reports.exportToWord(report, saveFile.FileName)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Word export for the selected design sections, which goes through a template rather than an
    ''' already built report.
    ''' </summary>
    Private Sub askExportWordSelDS(ByRef templ As ReportTemplate)
        Dim saveFile As SaveFileDialog
        Dim saveResult As DialogResult
        Dim doElementalOutput As Boolean
        Dim exportOK As Boolean

        If templ Is Nothing Then Exit Sub

        Try
            saveFile = New SaveFileDialog
            saveFile.Filter = "Word Document (*.doc)" & """" & "|*.doc"
            saveFile.FilterIndex = 0
            saveFile.AddExtension = True
            saveResult = saveFile.ShowDialog
            If saveResult = System.Windows.Forms.DialogResult.OK Then
                Cursor = Cursors.WaitCursor
                ' The inner Try turns a False result into an exception, so a failed export and a
                ' thrown error both show the same Office message.
                Try
                    doElementalOutput = OptionIncludeWallElementsB
                    If MOD_WallElements.OptionHideWallElementResutls Then doElementalOutput = False

                    exportOK = Reports.exportToWordSelDS(templ, saveFile.FileName, doElementalOutput)
                    If Not exportOK Then Throw New Exception
                Catch
                    MessageBox.Show("Error during exportation, Microsoft Office must be installed to be able to export .doc format.")
                End Try
                ' Reached in both success and failure, because the inner Catch handles the error.
                Cursor = Cursors.Default
            End If
        Catch e As Exception
            MessageBox.Show(e.ToString)
        End Try
    End Sub

    Private Sub brep112_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles brep112.Click
        Dim report As DevExpress.XtraReports.UI.XtraReport
        Cursor = Cursors.WaitCursor
        ' Each export button builds its report the same way as the matching preview button, then
        ' hands it to a save helper.
        report = Reports.createReportQuickSummary(nDesignSection, True, True)
        askExportPDF(report)
        Cursor = Cursors.Arrow
    End Sub
    Private Sub brep113_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles brep113.Click
        Dim report As DevExpress.XtraReports.UI.XtraReport
        Cursor = Cursors.WaitCursor
        report = Reports.createReportQuickSummary(nDesignSection, True, True)
        askExportWord(report)
        Cursor = Cursors.Arrow
    End Sub
    Private Sub brep122_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles brep122.Click
        Dim report As DevExpress.XtraReports.UI.XtraReport
        Cursor = Cursors.WaitCursor
        report = Reports.createReportQuickSummaryAllDS
        askExportPDF(report)
        Cursor = Cursors.Arrow
    End Sub
    Private Sub brep123_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles brep123.Click
        Dim report As DevExpress.XtraReports.UI.XtraReport
        Cursor = Cursors.WaitCursor
        report = Reports.createReportQuickSummaryAllDS
        askExportWord(report)
        Cursor = Cursors.Arrow
    End Sub
    Private Sub brep132_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles brep132.Click
        Dim report As DevExpress.XtraReports.UI.XtraReport
        Cursor = Cursors.WaitCursor
        report = Reports.createReportQuickSummaryScreen(nDesignSection, Project3D.designSections(nDesignSection).StageCur)
        askExportPDF(report)
        Cursor = Cursors.Arrow
    End Sub
    Private Sub brep133_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles brep133.Click
        Dim report As DevExpress.XtraReports.UI.XtraReport
        Cursor = Cursors.WaitCursor
        report = Reports.createReportQuickSummaryScreen(nDesignSection, Project3D.designSections(nDesignSection).StageCur)
        askExportWord(report)
        Cursor = Cursors.Arrow
    End Sub
    Private Sub brep212_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles brep212.Click
        Dim report As DevExpress.XtraReports.UI.XtraReport
        Cursor = Cursors.WaitCursor
        ' The template report for the current design section passes OptionIncludeWallElementsB
        ' directly, without the hide-results check.
        report = Reports.createReportFromTemplate(template, nDesignSection, True, True, OptionIncludeWallElementsB)
        askExportPDF(report)
        Cursor = Cursors.Arrow
    End Sub
    Private Sub brep213_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles brep213.Click
        Dim report As DevExpress.XtraReports.UI.XtraReport
        Cursor = Cursors.WaitCursor
        report = Reports.createReportFromTemplate(template, nDesignSection, True, True, OptionIncludeWallElementsB)
        askExportWord(report)
        Cursor = Cursors.Arrow
    End Sub
    Private Sub brep222_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles brep222.Click
        Dim report As DevExpress.XtraReports.UI.XtraReport
        Cursor = Cursors.WaitCursor
        ' The single expression gives the same flag as the If used in brep211_Click.
        report = Reports.createReportFromTemplateAllDS(template, OptionIncludeWallElementsB And Not MOD_WallElements.OptionHideWallElementResutls)
        ' The report is kept so its BeforePrint event reapplies the watermark if it is printed
        ' from the export path.
        Me.current_report_reference = report
        Reports.SetTextWatermark(report)
        askExportPDF(report)
        Cursor = Cursors.Arrow
    End Sub
    Private Sub brep223_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles brep223.Click, brep223b.Click
        Cursor = Cursors.WaitCursor
        ' Report building happens inside askExportWordSelDS, after the user picks a file.
        askExportWordSelDS(template)
        Cursor = Cursors.Arrow
    End Sub
    Private Sub brep232_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles brep232.Click
        Dim report As DevExpress.XtraReports.UI.XtraReport
        Cursor = Cursors.WaitCursor
        report = Reports.createReportFromTemplateAllDS(template, OptionIncludeWallElementsB)
        askExportPDF(report)
        Cursor = Cursors.Arrow
    End Sub
    Private Sub brep233_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles brep233.Click
        Dim report As DevExpress.XtraReports.UI.XtraReport
        Cursor = Cursors.WaitCursor
        report = Reports.createReportFromTemplateAllDS(template, OptionIncludeWallElementsB)
        askExportWord(report)
        Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Returns True only when an image was picked and loaded and the copy step finished; a
    ''' cancelled dialog leaves the result at its default False and changes nothing.
    ''' </summary>
    Public Shared Function selectReportLogo(ByRef fileName As String, ByRef bmp As Bitmap) As Boolean
        Dim result As DialogResult
        Dim saveResult As Bitmap
        Dim fileOpen As OpenFileDialog

        fileOpen = New OpenFileDialog
        fileOpen.Filter = "Image file|*.jpg;*.jpeg;*.bmp"
        fileOpen.FilterIndex = 0
        fileOpen.AddExtension = True
        fileOpen.InitialDirectory = reportLogoDirectory
        result = fileOpen.ShowDialog()
        If result = System.Windows.Forms.DialogResult.OK And System.IO.File.Exists(fileOpen.FileName) Then
            Try
                ' Any failure to load or cast the file as a Bitmap goes to the Catch and shows the
                ' invalid-image warning.
                saveResult = CType(Image.FromFile(fileOpen.FileName), Bitmap)
                If Not (saveResult Is Nothing) Then
                    bmp = saveResult
                End If

                ' The shared defaultLogoFile is updated on every successful load; the caller's
                ' fileName changes only if the caller passed a non-Nothing string.
                defaultLogoFile = extractFileName(fileOpen.FileName)
                If Not (fileName Is Nothing) Then fileName = defaultLogoFile

                ' The picked image is copied into reportLogoDirectory unless the full path already
                ' points there, overwriting any file of the same name.
                If fileOpen.FileName <> reportLogoDirectory & extractFileName(fileOpen.FileName) Then System.IO.File.Copy(fileOpen.FileName, reportLogoDirectory & extractFileName(fileOpen.FileName), True)

                selectReportLogo = True
            Catch e As Exception
                MessageBox.Show("Warning: Invalid image file.", "Warning!", MessageBoxButtons.OK)
                selectReportLogo = False
            End Try
        End If
    End Function

    Private Sub btnBrowseLogo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseLogo.Click
        With txtReportLogo
            ' Passing the Text property ByRef copies the new file name back into the text box when
            ' the call returns.
            selectReportLogo(.Text, Reports.logoImage)
        End With
        Dim oldImage As Image = imgReportLogo.Image
        ' The picture box gets its own copy of the logo, so disposing the old image never disposes
        ' Reports.logoImage; this also runs after a cancelled dialog and just redraws the current
        ' logo.
        imgReportLogo.Image = New Bitmap(Reports.logoImage)
        If oldImage IsNot Nothing Then oldImage.Dispose()
        ' The template takes whatever file name is in the text box, changed or not.
        template.logoFile = txtReportLogo.Text
    End Sub

    ''' <summary>
    ''' Handles both CheckedChanged and Click so the template follows the box however it is toggled;
    ''' the Nothing check skips writes before a template exists.
    ''' </summary>
    Private Sub chkBldWallDetails_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBldGeneralWallDetails.CheckedChanged, chkBldGeneralWallDetails.Click
        If Not (template Is Nothing) Then template.showBldGeneralWallDetails = DirectCast(sender, Elegant.Ui.CheckBox).Checked
    End Sub

    Private Sub chkBldFloorDetails_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBldFloorDetails.CheckedChanged, chkBldFloorDetails.Click
        If Not (template Is Nothing) Then template.showBldFloorDetails = DirectCast(sender, Elegant.Ui.CheckBox).Checked
    End Sub

    Private Sub chkBldColumnDetails_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBldColumnDetails.CheckedChanged, chkBldColumnDetails.Click
        If Not (template Is Nothing) Then template.showBldColumnDetails = DirectCast(sender, Elegant.Ui.CheckBox).Checked
    End Sub

    Private Sub chkBldFootingDetails_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBldFootingDetails.CheckedChanged, chkBldFootingDetails.Click
        If Not (template Is Nothing) Then template.showBldFootingDetails = DirectCast(sender, Elegant.Ui.CheckBox).Checked
    End Sub

    Private Sub chkBldWallDetails_CheckedChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBldWallDetails.Click, chkBldWallDetails.CheckedChanged
        If Not (template Is Nothing) Then template.showBldWallDetails = DirectCast(sender, Elegant.Ui.CheckBox).Checked
    End Sub
    Private Sub btnSelAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelAll.Click
        Dim iterNode As TreeNode
        Dim iterElement As TreeNode
        Dim modElm As ModelElement
        Dim modElmIter As ModelElement

        ' Only top-level nodes whose ModelElement.stage is -1 count as design-section nodes; for
        ' each one the section and all its child stages are marked for the report and shown as
        ' checked.
        For Each iterNode In modelTree.Nodes
            modElm = CType(iterNode.Tag, ModelElement)
            If modElm.stage = -1 Then
                Project3D.designSections(modElm.designSection).IncludeInReport = True
                For Each iterElement In iterNode.Nodes
                    modElmIter = CType(iterElement.Tag, ModelElement)
                    With Project3D.designSections(modElmIter.designSection)
                        .Stages(modElmIter.stage).IncludeInReport = True
                        ' Updates the tree check marks to match the model flags that were just
                        ' set.
                        iterElement.Checked = True
                    End With
                Next iterElement
                iterNode.Checked = True
            End If
        Next iterNode
    End Sub

    Private Sub btnSelNot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelNot.Click
        Dim iterNode As TreeNode
        Dim iterElement As TreeNode
        Dim modElm As ModelElement
        Dim modElmIter As ModelElement

        ' Mirror of btnSelAll_Click: every design section and its stages are left out of the
        ' report and unchecked.
        For Each iterNode In modelTree.Nodes
            modElm = CType(iterNode.Tag, ModelElement)
            If modElm.stage = -1 Then
                Project3D.designSections(modElm.designSection).IncludeInReport = False
                For Each iterElement In iterNode.Nodes
                    modElmIter = CType(iterElement.Tag, ModelElement)
                    With Project3D.designSections(modElmIter.designSection)
                        .Stages(modElmIter.stage).IncludeInReport = False
                        iterElement.Checked = False
                    End With
                Next iterElement
                iterNode.Checked = False
            End If
        Next iterNode
    End Sub

    ''' <summary>
    ''' A right-click on a design-section node toggles all its stages together, using the first
    ''' child's current state to decide the direction.
    ''' </summary>
    Private Sub modelTree_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles modelTree.NodeMouseClick
        Dim modElm As ModelElement
        Dim modElmIter As ModelElement
        Dim iterElement As TreeNode

        If e.Button = Windows.Forms.MouseButtons.Right Then
            modElm = CType(e.Node.Tag, ModelElement)
            If modElm.stage = -1 Then
                ' Reads Nodes(0), so the clicked section node must have at least one stage child.
                modElmIter = CType(e.Node.Nodes(0).Tag, ModelElement)
                ' Example: children flagged True, False, True give all False, because the first is
                ' True; the section's own flag is not changed.
                If Project3D.designSections(modElmIter.designSection).Stages(modElmIter.stage).IncludeInReport Then
                    For Each iterElement In e.Node.Nodes
                        modElmIter = CType(iterElement.Tag, ModelElement)
                        With Project3D.designSections(modElmIter.designSection)
                            .Stages(modElmIter.stage).IncludeInReport = False
                            iterElement.Checked = False
                        End With
                    Next iterElement
                Else
                    For Each iterElement In e.Node.Nodes
                        modElmIter = CType(iterElement.Tag, ModelElement)
                        With Project3D.designSections(modElmIter.designSection)
                            .Stages(modElmIter.stage).IncludeInReport = True
                            iterElement.Checked = True
                        End With
                    Next iterElement
                End If
            End If
        End If
    End Sub
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    Private Sub btnErase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnErase.Click
        removeSelectedSections()
    End Sub

    ''' <summary>
    ''' Selects every entry in templateView, one item at a time.
    ''' </summary>
    Private Sub btnSelAllV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelAllV.Click
        Dim i As Integer
        For i = 0 To templateView.Items.Count - 1
            templateView.SetSelected(i, True)
        Next i
    End Sub

    Private Sub btnSelNotV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelNotV.Click
        Dim i As Integer
        For i = 0 To templateView.Items.Count - 1
            templateView.SetSelected(i, False)
        Next i
    End Sub

    Private Sub lstStageGraphs_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstStageGraphs.ItemCheck
        Dim i As Integer
        Dim c As Integer

        ' Skipped until the form is initialized, so filling the list does not write print flags
        ' back into the template.
        If Not (initialized) Then Exit Sub

        i = e.Index
        If i >= 0 And i <= (lstStageGraphs.Items.Count - 1) Then
            ' Uses the stored template index rather than e.Index to find the graph, since list
            ' order and array order can differ.
            c = CInt(DirectCast(lstStageGraphs.Items(e.Index), ListElement).item)
            ' CheckState Unchecked is 0, so both Checked and Indeterminate mark the graph for
            ' printing.
            template.stageGraphs(c).print = (e.NewValue <> 0)
        End If
    End Sub

    Private Sub chkStageCurves_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStageCurves.SelectedIndexChanged

    End Sub

    Private Sub CBX_Layout_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Layout.SelectionChangeCommitted
        Dim b As Integer

        On Error Resume Next

        ' A SelectedIndex of -1 (no selection) is stored as layout 0; any error, such as a missing
        ' template, is skipped.
        b = Math.Max(CBX_Layout.SelectedIndex, 0)
        template.SketchLayout = b
    End Sub

    Private Sub CHK_BasicTemplate_Click(sender As Object, e As EventArgs) Handles CHK_BasicTemplate.Click
        template.UseBasicTemplate = CHK_BasicTemplate.Checked
    End Sub

    Private Sub CHK_DesignSectionCover_Click(sender As Object, e As EventArgs) Handles CHK_ShowDesignSectionCovers.Click
        template.OptionIncludeDesignSectionCover = CHK_ShowDesignSectionCovers.Checked
    End Sub

    ''' <summary>
    ''' Bound to both Validated and LostFocus, so the text is saved even when focus leaves without
    ''' validation.
    ''' </summary>
    Private Sub TXT_DS_QuickDescribe_Validated(sender As Object, e As EventArgs) Handles TXT_DS_QuickDescribe.Validated, TXT_DS_QuickDescribe.LostFocus
        template.QuickDesignSectionDescription = TXT_DS_QuickDescribe.Text
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only Load sets the flag to True, so showing the form again after it was hidden does not
        ' set it again.
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub
    Public Sub XtraReport1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles current_report_reference.BeforePrint
        ' The sender is the report that is about to print; the watermark is reapplied just before
        ' output.
        Dim rpt As DevExpress.XtraReports.UI.XtraReport = sender
        Reports.SetTextWatermark(rpt)
    End Sub

    Private Sub CBX_ImageMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ImageMode.SelectedIndexChanged
        ' Index 0 hides the advanced image panel; any higher mode shows it, and the index itself
        ' is stored as the quality mode.
        If CBX_ImageMode.SelectedIndex > 0 Then
            PAN_ADV_IMG.Visible = True
        Else
            PAN_ADV_IMG.Visible = False
        End If
        template.PDFimageQualityMode = CBX_ImageMode.SelectedIndex
    End Sub

    Private Sub CHK_CompressImages_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_CompressImages.CheckedChanged
        template.CompressImages = CHK_CompressImages.Checked
    End Sub

    Private Sub CHK_ImgToJPG_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ImgToJPG.CheckedChanged
        template.ConvertImagesToJPG = CHK_ImgToJPG.Checked
    End Sub

    Private Sub CHK_BasicTemplate_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_BasicTemplate.CheckedChanged

    End Sub
End Class


''' <summary>
''' Pairs a display string with any payload for list controls; the lists show the text through
''' ToString and keep the payload, such as a template array index.
''' </summary>
Public Class ListElement
    Public text As String
    Public item As Object
    Public Sub New(ByRef text As String, ByRef item As Object)
        Me.text = text
        Me.item = item
    End Sub
    Public Overrides Function ToString() As String
        Return text
    End Function
End Class

''' <summary>
''' Tag for model tree nodes; the handlers treat a stage of -1 as a design-section node and any
''' other value as a stage of that section.
''' </summary>
Public Class ModelElement
    Public designSection As Integer
    Public stage As Integer
    Public Sub New(ds As Integer, st As Integer)
        designSection = ds
        stage = st
    End Sub
End Class


''' <summary>
''' Growable list of section indices kept in an array; Nothing stands for the empty list.
''' </summary>
Public Class SectionList
    Private sections() As Integer
    Public Sub New()
        sections = Nothing
    End Sub
    ''' <summary>
    ''' Returns -1 for an index out of range or when the list is empty, so callers cannot tell that
    ''' apart from a stored -1.
    ''' </summary>
    Public Function getSection(ByVal index As Integer) As Integer
        If Not (sections Is Nothing) Then
            If index >= sections.GetLowerBound(0) And index <= sections.GetUpperBound(0) Then
                getSection = sections(index)
            Else
                getSection = -1
            End If
        Else
            getSection = -1
        End If
    End Function
    ''' <summary>
    ''' Grows the array by exactly one slot per call; ReDim Preserve copies the existing values each
    ''' time. Example: with values at 0..1, lastIndex is 2 and the new value goes there.
    ''' </summary>
    Public Sub addSection(ByVal value As Integer)
        Dim lastIndex As Integer

        If sections Is Nothing Then
            lastIndex = 0
        Else
            lastIndex = sections.GetUpperBound(0) + 1
        End If
        ReDim Preserve sections(lastIndex)
        sections(lastIndex) = value
    End Sub
    Public Sub clear()
        sections = Nothing
    End Sub
    ''' <summary>
    ''' An empty list returns 0 because the array is Nothing; otherwise the count is the array
    ''' length.
    ''' </summary>
    Public Function count() As Integer
        If sections Is Nothing Then
            count = 0
        Else
            Return sections.Length
        End If
    End Function
End Class

End Namespace
