' Builds the report designer form's pickers (a tree of report sections, a checklist of detail
' results and a list of stage graphs) and keeps an ordered template in step with the templateView
' list. Sections reach templateView by dragging from reportTree or through BTN_Drag. There they
' can be reordered with the mouse or deleted, and after each such change template.sections is
' cleared and refilled in list order. The drag handlers share nodeToDrop and indexToDrop, and the
' reorder handlers share moving, moved, lastInd and movingItem. The parameterless constructor must
' run Reports.initlialize, InitializeComponent and initializeForm before the default detail
' results and template are applied. Template files are saved and loaded through dialogs rooted at
' a Report\Templates folder, with currentTemplate remembering the last path.
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Public Class FRM_Reports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' List index under the pointer during a drag, written by templateView_DragOver and read on
    ''' drop; -1 means no item is under the pointer, and the dropped sections are then appended.
    ''' </summary>
    Private indexToDrop As Integer = -1
    Public counter As Integer = 0
    ''' <summary>
    ''' Full path of the template last saved or loaded; while empty, tplSave_Click prompts for a
    ''' path as Save As does.
    ''' </summary>
    Dim currentTemplate As String = ""

    ''' <summary>
    ''' Appends the Monitoring branch three levels deep: Monitoring, then groups such as
    ''' inclinometers, sensors, topographic and SOE sections, then leaf reports. getNodeLeaves
    ''' flattens only two levels, so dragging the Monitoring node yields its two direct leaves plus
    ''' every grandchild leaf; adding a fourth level would drop those deeper nodes as themselves
    ''' rather than their leaves.
    ''' </summary>
    Sub populateReportTreeAddMonitoringNodes()
        Dim topoNode As TreeNode
        Dim soeDSnode As TreeNode

        'RE-write: change from MONITORING node > SENSORS node > SENSOR type > specific reports
        Dim secnNodeMON As TreeNode = addChild(reportTree, SECN_MONITORING)
        ' Group nodes get their constant as Tag; reportTree_AfterSelect picks the options panel
        ' from the Tag, and getNodeLeaves copies a node's Tag into ListElement.item, which becomes
        ' the template section.
        secnNodeMON.Tag = SECN_MONITORING

        'add in summary table for Monitoring
        addChild(secnNodeMON, SECN_MONITORING_SUMMARY)
        addChild(secnNodeMON, SECN_MONITORING_SITEPLAN)
        Dim secnNodeINCL As TreeNode = addChild(secnNodeMON, SECN_MONITORING_INCLINOMETERS)
        secnNodeINCL.Tag = SECN_MONITORING_INCLINOMETERS
        addChild(secnNodeINCL, SECN_MONITORING_INCL_TIME)
        addChild(secnNodeINCL, SECN_MONITORING_INCL_CUM)
        addChild(secnNodeINCL, SECN_MONITORING_INCL_ROT)
        addChild(secnNodeINCL, SECN_MONITORING_INCL_VECTOR)
        addChild(secnNodeINCL, SECN_MONITORING_INCL_INCREMENTAL)
        addChild(secnNodeINCL, SECN_MONITORING_INCL_INCREMENTAL_DISP)
        addChild(secnNodeINCL, SECN_MONITORING_INCL_DIFFERENCE)
        addChild(secnNodeINCL, SECN_MONITORING_INCL_TRUE)
        addChild(secnNodeINCL, SECN_MONITORING_INCL_CHKSUM)
        addChild(secnNodeINCL, SECN_MONITORING_INCL_POLAR)
        addChild(secnNodeINCL, SECN_MONITORING_INCL_INCLUDELASTREADING)
        addChild(secnNodeINCL, SECN_MONITORING_INCL_INCLUDELASTRAW)
        addChild(secnNodeINCL, SECN_MONITORING_SPIRAL)
        addChild(secnNodeINCL, SECN_MONITORING_INCL_VECTOR_POLAR)

        Dim secnNodeSENSORS As TreeNode = addChild(secnNodeMON, SECN_MONITORING_SENSORS)
        secnNodeSENSORS.Tag = SECN_MONITORING_SENSORS

        addChild(secnNodeSENSORS, SECN_MONITORING_SENSOR_SUMMARY_TABLE)
        addChild(secnNodeSENSORS, SECN_MONITORING_TILTMETER_GRAPHS)
        addChild(secnNodeSENSORS, SECN_MONITORING_TILTMETER_TABLES)

        addChild(secnNodeSENSORS, SECN_MONITORING_LOADCELLS_GRAPHS)
        addChild(secnNodeSENSORS, SECN_MONITORING_LOADCELLS_TABLES)

        addChild(secnNodeSENSORS, SECN_MONITORING_CRACKMETER_GRAPHS)
        addChild(secnNodeSENSORS, SECN_MONITORING_CRACKMETER_TABLES)

        addChild(secnNodeSENSORS, SECN_MONITORING_PRESSURECELL_GRAPHS)
        addChild(secnNodeSENSORS, SECN_MONITORING_PRESSURECELL_TABLES)

        addChild(secnNodeSENSORS, SECN_MONITORING_EXTENSOMETER_GRAPHS)
        addChild(secnNodeSENSORS, SECN_MONITORING_EXTENSOMETER_TABLES)

        addChild(secnNodeSENSORS, SECN_MONITORING_THERMAL_STRING_GRAPHS)
        addChild(secnNodeSENSORS, SECN_MONITORING_THERMAL_STRING_TABLES)

        addChild(secnNodeSENSORS, SECN_MONITORING_3D_STRESS_GRAPHS)
        addChild(secnNodeSENSORS, SECN_MONITORING_3D_STRESS_TABLES)

        addChild(secnNodeSENSORS, SECN_MONITORING_SLOUGH_GRAPHS)
        addChild(secnNodeSENSORS, SECN_MONITORING_SLOUGH_TABLES)

        addChild(secnNodeSENSORS, SECN_MONITORING_CONVERGENCE_GRAPHS)
        addChild(secnNodeSENSORS, SECN_MONITORING_CONVERGENCE_TABLES)

        ' rebar force sensors
        addChild(secnNodeSENSORS, SECN_MONITORING_REBAR_FORCE_GRAPHS)
        addChild(secnNodeSENSORS, SECN_MONITORING_REBAR_FORCE_TABLES)

        'displacement sensors
        addChild(secnNodeSENSORS, SECN_MONITORING_DISPLACEMENT_GRAPHS)
        addChild(secnNodeSENSORS, SECN_MONITORING_DISPLACEMENT_TABLES)

        'toevoegen van waterdruksensoren
        addChild(secnNodeSENSORS, SECN_MONITORING_WATER_LEVEL_GRAPHS)
        addChild(secnNodeSENSORS, SECN_MONITORING_WATER_LEVEL_TABLES)

        topoNode = addChild(secnNodeMON, SECN_MONITORING_TOPOGRAPHIC)
        addChild(topoNode, SECN_MONITORING_TOPO_TABLES)
        addChild(topoNode, SECN_MONITORING_TOPO_INSTANCE_REPORTS) ' Point Monitoring Location Details table selection

        soeDSnode = addChild(secnNodeMON, SECN_MONITORING_SOE_DS_SECTIONS)
        addChild(soeDSnode, SECN_MONITORING_SOE_DS_SECTIONS_CONDENSED)

    End Sub

    Sub populateReportTree3Dcity()

        Dim secnNodeMON As TreeNode = addChild(reportTree, SECN_3D_CITY)
        ' The node is tagged with the monitoring constant rather than SECN_3D_CITY, so
        ' reportTree_AfterSelect compares it as the monitoring section.
        secnNodeMON.Tag = SECN_MONITORING

        addChild(secnNodeMON, SECN_SUBWAY_OPERATIONAL_ANALYSIS_SUMMARY)

    End Sub

    ''' <summary>
    ''' Skips empty strings but keeps each string's original array index as the ListElement item, so
    ''' list position and detail index can differ. For strings "A", "", "C" the list holds A(0) and
    ''' C(2), and checking C at list index 1 sets detail 2 through chkDetails_ItemCheck.
    ''' </summary>
    Sub populateDetailResults()
        Dim i As Integer
        Dim elL As ListElement
        chkDetails.Items.Clear()
        For i = detailResultStrings.GetLowerBound(0) To detailResultStrings.GetUpperBound(0)
            If detailResultStrings(i) <> "" Then
                elL = New ListElement(detailResultStrings(i), i)
                chkDetails.Items.Add(elL)
            Else
                i = i
            End If
        Next
    End Sub

    Sub populateDetailResultsDefault()
        ' ReDim without Preserve makes ten fresh entries, 0 to 9, all False, so any index not
        ' assigned below stays False.
        ReDim detailResultDefault(9)
        detailResultDefault(0) = True
        detailResultDefault(1) = False
        detailResultDefault(2) = True
        detailResultDefault(3) = True
        detailResultDefault(4) = True
        detailResultDefault(5) = True
        detailResultDefault(6) = True
        detailResultDefault(8) = False
        detailResultDefault(9) = False

        populateDetailResults()
    End Sub

    ''' <summary>
    ''' Unlike populateDetailResults, this neither clears the list nor skips empty strings, so list
    ''' position i is always curve index i; updateStageGraphs depends on that when it calls
    ''' getGraph(i). Each extra call appends a second set of items.
    ''' </summary>
    Sub populateStageCurves()
        Dim i As Integer
        Dim elL As ListElement
        For i = detailResultStrings.GetLowerBound(0) To detailResultStrings.GetUpperBound(0)
            elL = New ListElement(detailResultStrings(i), i)
            chkStageCurves.Items.Add(elL)
        Next
    End Sub

    ''' <summary>
    ''' Flattens a node into ListElements of text and Tag. A leaf gives a one-element array of
    ''' itself; otherwise each leaf child, and each child of a non-leaf child, is added in tree
    ''' order. A non-leaf child always has a child, so the result is never empty, which lets callers
    ''' read its last element.
    ''' </summary>
    Private Function getNodeLeaves(ByRef node As TreeNode) As ListElement()
        Dim ch As TreeNode
        Dim cnt As Integer = 0
        ' Starts with one slot (index 0); for a node with children the first ReDim Preserve to
        ' elems(0) keeps that size, and each further element grows the array by one.
        Dim elems(cnt) As ListElement
        If node.Nodes.Count = 0 Then
            elems(0) = New ListElement(node.Text, node.Tag)
        Else
            For Each ch In node.Nodes
                If ch.Nodes.Count = 0 Then
                    ReDim Preserve elems(cnt)
                    elems(cnt) = New ListElement(ch.Text, ch.Tag)
                    cnt = cnt + 1
                Else
                    For Each ch2 As TreeNode In ch.Nodes
                        ReDim Preserve elems(cnt)
                        elems(cnt) = New ListElement(ch2.Text, ch2.Tag)
                        cnt = cnt + 1
                    Next ch2
                End If
            Next ch
        End If
        Return elems
    End Function

    ''' <summary>
    ''' Replaces the stage graphs with four defaults, 0 to 3. Each setGraph index is a curve
    ''' position in chkStageCurves, which equals the detail result index; for example, graph 0 turns
    ''' on curves 0, 1, 2, 3 and 7.
    ''' </summary>
    Sub populateStageGraphsDefault()
        ReDim template.stageGraphs(3)
        template.stageGraphs(0) = New StageGraph(True, "Lateral pressures", "", 10)
        template.stageGraphs(0).setGraph(0, True)
        template.stageGraphs(0).setGraph(1, True)
        template.stageGraphs(0).setGraph(2, True)
        template.stageGraphs(0).setGraph(3, True)
        template.stageGraphs(0).setGraph(7, True)

        template.stageGraphs(1) = New StageGraph(True, "Bending moments", "", 10)
        template.stageGraphs(1).setGraph(4, True)

        template.stageGraphs(2) = New StageGraph(True, "Lateral wall deflections", "", 10)
        template.stageGraphs(2).setGraph(6, True)

        template.stageGraphs(3) = New StageGraph(True, "Shear forces", "", 10)
        template.stageGraphs(3).setGraph(5, True)

        populateStageGraphs()
    End Sub

    ''' <summary>
    ''' List item i carries index i into template.stageGraphs and is checked according to that
    ''' graph's print flag; nothing is added while stageGraphs is Nothing.
    ''' </summary>
    Sub populateStageGraphs()
        lstStageGraphs.Items.Clear()
        If Not template.stageGraphs Is Nothing Then
            For i As Integer = template.stageGraphs.GetLowerBound(0) To template.stageGraphs.GetUpperBound(0)
                lstStageGraphs.Items.Add(New ListElement(template.stageGraphs(i).title, i), template.stageGraphs(i).print)
            Next
        End If
    End Sub

    ''' <summary>
    ''' With a known path, Save overwrites it and reapplies the template to the controls only when
    ''' template.save returns True; without one it asks for a path the way Save As does.
    ''' </summary>
    Private Sub tplSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tplSave.Click
        If currentTemplate <> "" Then
            If template.save(currentTemplate) Then
                applyTemplate(template)
            End If
        Else
            Dim fSaveDialog As New SaveFileDialog
            Dim sel As DialogResult
            fSaveDialog.Filter = "Report Template(*.rtpl)""|*.rtpl"
            fSaveDialog.FilterIndex = 0
            fSaveDialog.AddExtension = True
            fSaveDialog.FileName = "Untitled"
            fSaveDialog.InitialDirectory = Application.StartupPath
            ' A StartupPath ending in "\bin" loses those four characters, so "X\bin" becomes "X"
            ' and the dialog opens in "X\Report\Templates"; the load and Save As handlers resolve
            ' the folder the same way.
            If fSaveDialog.InitialDirectory.EndsWith("\bin") Then
                fSaveDialog.InitialDirectory = fSaveDialog.InitialDirectory.Substring(0, fSaveDialog.InitialDirectory.Length - 4)
            End If
            fSaveDialog.InitialDirectory = fSaveDialog.InitialDirectory & "\Report\Templates"
            sel = fSaveDialog.ShowDialog
            If sel = DialogResult.OK Then
                ' The path and label are updated before save runs, so they show the chosen file
                ' even when template.save returns False.
                currentTemplate = fSaveDialog.FileName
                lblTemplate.Text = extractFileName(currentTemplate)
                If template.save(fSaveDialog.FileName) Then

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Always prompts, prefilled with the current file name or "Untitled"; after a successful save
    ''' it does not call applyTemplate, unlike tplSave_Click with a known path.
    ''' </summary>
    Private Sub tplSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tplSaveAs.Click
        Dim fSaveDialog As New SaveFileDialog
        Dim sel As DialogResult
        Dim lastSl As Integer
        fSaveDialog.Filter = "Report Template(*.rtpl)""|*.rtpl"
        fSaveDialog.FilterIndex = 0
        fSaveDialog.AddExtension = True
        lastSl = currentTemplate.LastIndexOf("\")
        If currentTemplate <> "" Then
            fSaveDialog.FileName = extractFileName(currentTemplate)
        Else
            fSaveDialog.FileName = "Untitled"
        End If
        fSaveDialog.InitialDirectory = Application.StartupPath
        If fSaveDialog.InitialDirectory.EndsWith("\bin") Then
            fSaveDialog.InitialDirectory = fSaveDialog.InitialDirectory.Substring(0, fSaveDialog.InitialDirectory.Length - 4)
        End If
        fSaveDialog.InitialDirectory = fSaveDialog.InitialDirectory & "\Report\Templates"
        sel = fSaveDialog.ShowDialog
        If sel = DialogResult.OK Then
            currentTemplate = fSaveDialog.FileName
            lblTemplate.Text = extractFileName(currentTemplate)
            If template.save(fSaveDialog.FileName) Then

            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads into the existing template object, and only when the dialog returns OK and the file
    ''' exists. The path, label and controls change only if template.load returns True; on failure
    ''' currentTemplate keeps its earlier value.
    ''' </summary>
    Private Sub tplLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tplLoad.Click
        Dim fOpenDialog As New OpenFileDialog
        Dim sel As DialogResult
        fOpenDialog.Filter = "Report Template(*.rtpl)""|*.rtpl"
        fOpenDialog.FilterIndex = 0
        fOpenDialog.AddExtension = True
        fOpenDialog.InitialDirectory = Application.StartupPath
        If fOpenDialog.InitialDirectory.EndsWith("\bin") Then
            fOpenDialog.InitialDirectory = fOpenDialog.InitialDirectory.Substring(0, fOpenDialog.InitialDirectory.Length - 4)
        End If
        fOpenDialog.InitialDirectory = fOpenDialog.InitialDirectory & "\Report\Templates"
        sel = fOpenDialog.ShowDialog
        If sel = DialogResult.OK And System.IO.File.Exists(fOpenDialog.FileName) Then
            If template.load(fOpenDialog.FileName) Then
                currentTemplate = fOpenDialog.FileName
                lblTemplate.Text = extractFileName(currentTemplate)
                applyTemplate(template)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the text after the last backslash, or the whole string when there is none:
    ''' "a\b\c.rtpl" gives "c.rtpl", and a trailing backslash gives "".
    ''' </summary>
    Public Shared Function extractFileName(ByRef path As String) As String
        Dim lastSl As Integer = path.LastIndexOf("\")
        If lastSl >= 0 Then
            Return path.Substring(lastSl + 1)
        Else
            Return path
        End If
    End Function

    ''' <summary>
    ''' A press on any node starts a drag at once. DoDragDrop blocks until the drop or cancel, while
    ''' the templateView drag handlers read nodeToDrop; clearing it afterwards keeps a later drag
    ''' event or BTN_Drag from reusing the node, and the selection is set again after the drag
    ''' returns.
    ''' </summary>
    Private Sub reportTree_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles reportTree.MouseDown
        Dim n As TreeNode = reportTree.GetNodeAt(e.X, e.Y)
        If Not n Is Nothing Then
            nodeToDrop = n
            reportTree.SelectedNode = n
            reportTree.DoDragDrop(nodeToDrop, DragDropEffects.Copy)
            nodeToDrop = Nothing
            reportTree.SelectedNode = n
        End If
    End Sub

    ''' <summary>
    ''' Copy is allowed only while nodeToDrop is set, meaning the drag began in reportTree; for any
    ''' other drag the effect stays None and no DragDrop is raised.
    ''' </summary>
    Private Sub templateView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles templateView.DragEnter
        If nodeToDrop IsNot Nothing Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub templateView_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles templateView.DragOver
        ' Drag events report screen coordinates, so they are converted to client coordinates
        ' before IndexFromPoint; selecting that index shows the insertion point, and below the
        ' last item it is -1.
        Dim pos As Point = templateView.PointToClient(New Point(e.X, e.Y))
        indexToDrop = templateView.IndexFromPoint(pos)
        templateView.SelectedIndex = indexToDrop
    End Sub

    ''' <summary>
    ''' Leaves are inserted at indexToDrop + i to keep their tree order: dropping three leaves at
    ''' index 2 puts them at 2, 3 and 4 and pushes the old item 2 to 5. An index of -1 or out of
    ''' range appends them instead.
    ''' </summary>
    Private Sub templateView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles templateView.DragDrop
        If Not nodeToDrop Is Nothing Then
            Dim elem As ListElement() = getNodeLeaves(nodeToDrop)
            If indexToDrop >= 0 And indexToDrop < templateView.Items.Count Then
                For i As Integer = elem.GetLowerBound(0) To elem.GetUpperBound(0)
                    If elem(i).text <> "" Then
                        templateView.Items.Insert(indexToDrop + i, elem(i))
                    Else
                        i = i
                    End If
                Next
            Else
                For i As Integer = elem.GetLowerBound(0) To elem.GetUpperBound(0)
                    If elem(i).text <> "" Then
                        templateView.Items.Add(elem(i))
                    End If
                Next
            End If
            ' The last leaf of the dropped node becomes the selected item.
            templateView.SelectedItem = elem(elem.GetUpperBound(0))
            nodeToDrop = Nothing
            'rebuild array sections order
            template.sections.clear()
            ' Each ListElement.item, the Tag copied by getNodeLeaves, becomes one section, so
            ' template.sections always mirrors the visible list order.
            For Each getObject As ListElement In templateView.Items
                template.sections.addSection(getObject.item)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Set on a left press over an item; while set, mouse moves reorder the list live.
    ''' </summary>
    Private moving As Boolean = False
    ''' <summary>
    ''' Index where the moving item was last placed, so the item is removed and reinserted only when
    ''' the index under the pointer changes.
    ''' </summary>
    Private lastInd As Integer = -1
    ''' <summary>
    ''' Records whether the pointer moved between press and release.
    ''' </summary>
    Private moved As Boolean = False

    Private Sub templateView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles templateView.MouseDown
        Try
            ' IndexFromPoint gives -1 off the items; Items(-1) throws, and the catch turns that
            ' into no item, so no move begins.
            movingItem = templateView.Items(templateView.IndexFromPoint(e.X, e.Y))
        Catch ex As Exception
            movingItem = Nothing
        End Try
        If movingItem IsNot Nothing Then
            If (e.Button = MouseButtons.Left) Then
                moving = True
                templateView.Cursor = Cursors.Hand
            End If
        End If
    End Sub
    ''' <summary>
    ''' When the index under the pointer changes, the item is removed and reinserted there, or
    ''' appended at -1 (below the last item). In a list of four, dragging item 0 over index 2
    ''' removes it, leaving three, then inserts it at 2.
    ''' </summary>
    Private Sub templateView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles templateView.MouseMove
        If moving Then
            moved = True
            Dim tmp As Integer = -1
            Try
                tmp = templateView.IndexFromPoint(e.X, e.Y)
            Catch ex As Exception

            End Try
            If Not tmp = lastInd Then
                templateView.Items.Remove(movingItem)
                If tmp = -1 Then
                    templateView.Items.Add(movingItem)
                Else
                    templateView.Items.Insert(tmp, movingItem)
                End If
                lastInd = tmp
            End If
        End If
    End Sub

    ''' <summary>
    ''' Left release ends the move and restores the cursor; the sections are rebuilt on any button
    ''' release, even without a move.
    ''' </summary>
    Private Sub templateView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles templateView.MouseUp
        If (e.Button = MouseButtons.Left) Then
            If Not moved Then

            Else

            End If
            moving = False
            movingItem = Nothing
            templateView.Cursor = Cursors.Arrow
            moved = False
        End If
        'rebuild array sections order
        template.sections.clear()
        For Each getObject As ListElement In templateView.Items
            template.sections.addSection(getObject.item)
        Next
    End Sub

    ''' <summary>
    ''' Selection flags are copied first because removing items shifts the indices. Deleting then
    ''' runs from the highest index down so lower indices stay valid: with items 1 and 3 of five
    ''' selected, 3 goes before 1. For an empty list n is -1, the ReDim gives an empty array and
    ''' neither loop runs.
    ''' </summary>
    Private Sub removeSelectedSections()
        Dim i, n As Integer
        Dim flags() As Boolean
        n = templateView.Items.Count - 1
        ReDim flags(n)
        For i = 0 To n
            flags(i) = templateView.GetSelected(i)
        Next
        ' BeginUpdate and EndUpdate hold back redrawing until all selected items are gone.
        templateView.BeginUpdate()
        Do Until n < 0
            If flags(n) Then
                templateView.Items.RemoveAt(n)
            End If
            n = n - 1
        Loop
        templateView.EndUpdate()
        'rebuild array sections order
        template.sections.clear()
        For Each getObject As ListElement In templateView.Items
            template.sections.addSection(getObject.item)
        Next
        templateView.ClearSelected()
    End Sub

    ''' <summary>
    ''' The Delete key removes every selected item, whereas btDelete_Click removes only
    ''' SelectedItem.
    ''' </summary>
    Private Sub templateView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles templateView.KeyUp
        If e.KeyCode = Keys.Delete Then
            removeSelectedSections()
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected item and keeps the selection at the same position, where the next item
    ''' slides in. Otherwise it selects the previous item, or nothing once the list is empty: in
    ''' three items, deleting index 2 selects index 1.
    ''' </summary>
    Private Sub btDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btDelete.Click
        If Not templateView.SelectedItem Is Nothing Then
            Dim ind As Integer = templateView.SelectedIndex
            templateView.Items.Remove(templateView.SelectedItem)
            If ind < templateView.Items.Count Then
                templateView.SelectedIndex = ind
            ElseIf ind - 1 >= 0 And ind - 1 < templateView.Items.Count Then
                templateView.SelectedIndex = ind - 1
            Else
                templateView.SelectedIndex = -1
            End If
            'rebuild array sections order
            template.sections.clear()
            For Each getObject As ListElement In templateView.Items
                template.sections.addSection(getObject.item)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The five options panels are stacked in one spot by initializeForm; the node's Tag decides
    ''' which one is visible, and any Tag that matches no case shows advDefault.
    ''' </summary>
    Private Sub reportTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles reportTree.AfterSelect
        Select Case e.Node.Tag
            Case Is = SECN_DETAIL_TABLES
                advDefault.Hide()
                advStageGraphs.Hide()
                advDetailTables.Show()
                advProjectInfo.Hide()
                advBldDetails.Hide()
            Case Is = SECN_STAGE_GRAPHS
                advDefault.Hide()
                advStageGraphs.Show()
                advDetailTables.Hide()
                advProjectInfo.Hide()
                advBldDetails.Hide()
            Case Is = SECN_PROJECT_INFORMATION
                advDefault.Hide()
                advStageGraphs.Hide()
                advDetailTables.Hide()
                advProjectInfo.Show()
                advBldDetails.Hide()
            Case Is = SECN_BUILDINGS
                advDefault.Hide()
                advStageGraphs.Hide()
                advDetailTables.Hide()
                advProjectInfo.Hide()
                advBldDetails.Show()
            Case Else
                advDefault.Show()
                advStageGraphs.Hide()
                advDetailTables.Hide()
                advProjectInfo.Hide()
                advBldDetails.Hide()
        End Select
    End Sub
    ''' <summary>
    ''' Button route for the same drop. If the drag ends over templateView, templateView_DragDrop
    ''' inserts the leaves and clears nodeToDrop, so the block below is skipped. Otherwise the
    ''' selected node is inserted here at the last indexToDrop, or appended when that is -1. Any
    ''' exception is swallowed.
    ''' </summary>
    Private Sub BTN_Drag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Drag.Click
        Try
            Dim selnode As TreeNode = reportTree.SelectedNode
            If Not selnode Is Nothing Then
                nodeToDrop = selnode
                reportTree.SelectedNode = selnode
                reportTree.DoDragDrop(nodeToDrop, DragDropEffects.Copy)
                reportTree.SelectedNode = selnode
            End If
            '' from temp
            If Not nodeToDrop Is Nothing Then
                Dim elem As ListElement() = getNodeLeaves(nodeToDrop)
                If indexToDrop >= 0 And indexToDrop < templateView.Items.Count Then
                    For i As Integer = elem.GetLowerBound(0) To elem.GetUpperBound(0)
                        If elem(i).text <> "" Then
                            templateView.Items.Insert(indexToDrop + i, elem(i))
                        End If
                    Next
                Else
                    For i As Integer = elem.GetLowerBound(0) To elem.GetUpperBound(0)
                        If elem(i).text <> "" Then
                            templateView.Items.Add(elem(i))
                        End If
                    Next
                End If
                templateView.SelectedItem = elem(elem.GetUpperBound(0))
                nodeToDrop = Nothing
                'rebuild array sections order
                template.sections.clear()
                For Each getObject As ListElement In templateView.Items
                    template.sections.addSection(getObject.item)
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Each model tree node's Tag is a ModelElement whose stage -1 marks the design section node;
    ''' other values index a stage inside it. A Tag that is not a ModelElement, or an index out of
    ''' range, raises an exception that silently ends the handler.
    ''' </summary>
    Private Sub modelTree_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles modelTree.AfterCheck
        Try
            Dim desSecn As Integer = 0
            Dim stageNo As Integer = 0
            desSecn = CType(e.Node.Tag, ModelElement).designSection
            stageNo = CType(e.Node.Tag, ModelElement).stage
            If stageNo = -1 Then
                Project3D.DesignSections(desSecn).IncludeInReport = e.Node.Checked
            Else
                Project3D.DesignSections(desSecn).Stages(stageNo).IncludeInReport = e.Node.Checked
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Puts every options panel at advDefault's position so reportTree_AfterSelect only swaps
    ''' visibility; then resolves the language folder and fills the strings, the model tree, the
    ''' report tree and the stage curves in that order.
    ''' </summary>
    Sub initializeForm()
        advDetailTables.Top = advDefault.Top
        advDetailTables.Left = advDefault.Left
        advStageGraphs.Top = advDefault.Top
        advStageGraphs.Left = advDefault.Left
        advProjectInfo.Top = advDefault.Top
        advProjectInfo.Left = advDefault.Left
        advBldDetails.Top = advDefault.Top
        advBldDetails.Left = advDefault.Left
        Dim appPath As String = Application.StartupPath
        Dim pos As Integer
        Try
            If Not ModMain.VersionRelease Then
                ' In non-release builds the path is cut just after its last "DEEP", so
                ' "A\DEEP\bin" becomes "A\DEEP"; a match at position 0 leaves the path unchanged.
                pos = appPath.LastIndexOf("DEEP")
                If pos > 0 Then
                    appPath = appPath.Remove(pos + 4)
                End If
            Else
                ' Release builds only drop trailing backslashes so the "\Language\" join below
                ' does not double them.
                appPath = appPath.TrimEnd("\"c)
            End If
        Catch ex As Exception

        End Try
        ' The file is the language name followed by "Report.xml", so a language named "English"
        ' reads "EnglishReport.xml".
        Dim languageFile As String = appPath & "\Language\" & ModMain.CurrentLanguage.name & "Report.xml"
        populateStrings(languageFile)
        populateModelTree()
        populateReportTree()
        populateStageCurves()
    End Sub

    ''' <summary>
    ''' Builds the controls and locale and adds the form's controls to xDoc under node through
    ''' MOD_Localization; initializeForm is never called, so no trees, lists or templates are
    ''' filled.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        InitializeComponent()
        InitFormLocale()
        Dim formElement As System.Xml.XmlElement
        formElement = MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New()
        ' Report data is initialized first, and InitializeComponent must create the controls
        ' before initializeForm positions and fills them.
        Reports.initlialize()
        InitializeComponent()
        initializeForm()
        InitFormLocale()
        If Reports.logoImage IsNot Nothing Then
            ' A new Bitmap is built, so the picture box does not share
            ' Reports.logoImage.
            imgReportLogo.Image = New Bitmap(Reports.logoImage)
        End If
        ' The default template is created on the first construction only; later forms reuse it
        ' while defaultTemplateInitialized stays True.
        If Not defaultTemplateInitialized Then
            defaultTemplate = New ReportTemplate()
            defaultTemplateInitialized = True
        End If
        populateDetailResultsDefault()
        applyTemplate(defaultTemplate)
        ' Set only after the template has been applied, as the last step.
        initialized = True
    End Sub

    Private Sub chkDetails_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles chkDetails.ItemCheck
        ' ItemCheck fires before the check state changes, so NewValue is read rather than the
        ' current state, and ListElement.item supplies the detail index instead of e.Index.
        template.detailResults.setDetail(CType(chkDetails.Items(e.Index), ListElement).item, IIf(e.NewValue = CheckState.Checked, True, False))
    End Sub

    ''' <summary>
    ''' Copies the selected graph's title, description, print flag and curve flags into the editors,
    ''' matching curve i to list position i; with no selection, the editors are disabled rather than
    ''' cleared.
    ''' </summary>
    Sub updateStageGraphs()
        Dim i As Integer
        Dim firstInd As Integer = lstStageGraphs.SelectedIndex
        If firstInd >= 0 And firstInd < lstStageGraphs.Items.Count Then
            grLine1.Text = template.stageGraphs(firstInd).title
            grLine2.Text = template.stageGraphs(firstInd).descr
            chkToPrint.Checked = template.stageGraphs(firstInd).print
            For i = 0 To chkStageCurves.Items.Count - 1
                chkStageCurves.SetItemChecked(i, template.stageGraphs(firstInd).getGraph(i))
            Next
            chkToPrint.Enabled = True
            grLine1.Enabled = True
            grLine2.Enabled = True
            chkStageCurves.Enabled = True
        Else
            chkToPrint.Enabled = False
            grLine1.Enabled = False
            grLine2.Enabled = False
            chkStageCurves.Enabled = False
        End If
    End Sub

    Private Sub lstGraphs_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lstStageGraphs.SelectedIndexChanged
        ' Every selection change reloads the editors from template.stageGraphs.
        updateStageGraphs()
    End Sub

End Class
End Namespace
