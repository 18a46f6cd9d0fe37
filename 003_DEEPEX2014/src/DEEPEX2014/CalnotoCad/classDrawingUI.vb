' Connects a drawing surface to one project: it stores the owning project and directory, creates a
' command-line helper, and builds a right-click menu whose commands reach contextMenuHandler as
' strings. The handler sends each string to a zoom, the layer panel, a numbered CLI command, a
' bitmap or DXF export, or a routine that turns DXF polylines into text on the clipboard.
' updateStatusBar maps mouse pixels to drawing coordinates through draw_transform and shows how
' many entities the project holds. init must run before the menu is used, because it creates
' contextMenuMan.
Imports DEEPEX2014.calnotoCad
Namespace DEEPEX2014.CalnotoCad

Public Class classDrawingUI

  Inherits baseclassDrawingUI

  Friend ParentDir As String
  Friend statusLabel As ToolStripStatusLabel


  Sub New()

  End Sub


  ''' <summary>
  ''' The project goes into the base-class field parentProject, which getProject returns and the
  ''' status bar reads directly.
  ''' </summary>
  Sub New(pr As classProject, ref_ParentDir As String)
    parentProject = pr
    ParentDir = ref_ParentDir
    CLI = New classCLI(pr, Me)
  End Sub

  Friend Overrides Sub init(picBox As PictureBox)

    MyBase.init(picBox)
    contextMenuMan = New classContextMenuManager()

    ' Each row holds a caption, a command key and two state flags. The second column holds the
    ' strings that contextMenuHandler's Case branches match, so a key changed here must also
    ' change in its Case.
    Dim arr As String(,) = {{"Zoom to drawing", "ZOOM_DXF", "ON", "ENABLED"},
                        {"Layers", "LAYERS", "OFF", "ENABLED"},
                        {"Set Export Viewport", "SET_EXPORT_VP", "OFF", "ENABLED"},
                        {"Export Image", "EXPORT_IMAGE", "OFF", "ENABLED"},
                        {"Export DXF", "EXPORT_DXF", "ON", "ENABLED"},
                        {"Import DXF poly to clipboard", "POLYCLIP", "OFF", "ENABLED"}}
    contextMenuMan.initContextMenu(AddressOf contextMenuHandler, arr)

    ' The scale starts at 1, so one drawing unit maps to one pixel until a zoom changes it.
    draw_transform.scale = 1.0
  End Sub

  ''' <summary>
  ''' This runs the same setup as init but never creates contextMenuMan, so contextMenuHandler must
  ''' not be reached on an instance set up this way.
  ''' </summary>
  Friend Sub initNoMenu(picBox As PictureBox)

    MyBase.init(picBox)

    draw_transform.scale = 1.0
  End Sub

  Friend Overrides Sub contextMenuHandler()

    Dim selectCommand As String  = contextMenuMan.getMenuCommand
    Select Case selectCommand

      Case "ZOOM_DXF"

        ' Fits the project's bounding box into the view with a margin argument of 10, then
        ' redraws.
        zoomToExtend(getProject.getDrawingBoundBox, 10.0)
        updateView()

      Case "LAYERS"

        toggleLayerPanel()

      Case "SET_EXPORT_VP"

        CLI.initCommand(1000)

      Case "EXPORT_IMAGE"

        Dim dlg As New SaveFileDialog()
        dlg.Filter = "PNG (*.png)|*.png|JPG (*.jpg)|*.jpg|All Files (*.*)|*.*"
        If dlg.ShowDialog(picBoxRef) = DialogResult.OK Then
          Dim fileName As String  = dlg.FileName
          ' The export area comes from the viewport stored under the name "exportViewport". The
          ' image is always rendered at 3000 by 2000 pixels, whatever the window size.
          Dim vp As sViewport  = getProject.getViewportByName("exportViewport")
          Dim fixedWidth As Integer  = 3000
          Dim fixedHeigth As Integer  = 2000
          getProject.exportViewportAsBitmap(fileName, vp, fixedWidth, fixedHeigth)
        End If

      Case "EXPORT_DXF"

        exportDXF()


      Case "POLYCLIP"

        Dim openFileDialog1 As New OpenFileDialog()


        openFileDialog1.Filter = "DXF (*.dxf)|*.dxf"
        If openFileDialog1.ShowDialog(picBoxRef) <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        Dim fname As String  = openFileDialog1.FileName
        Dim outText As String  = ""
        If IO.File.Exists(fname) Then
          Dim doc As netDxf.DxfDocument  = netDxf.DxfDocument.Load(fname)
          If doc Is Nothing Then Exit Sub
          Dim dxfio As New netDXF_IO_DX
          Dim import_ents As New classEntitiesCollection
          dxfio.importEntities(import_ents, doc, "Model")
          For Each pline As sPolylineType  In import_ents.polylines
            ' Each polyline becomes a Case block keyed by its layer name. Inside is a ptArray
            ' initializer with one row per vertex giving index (counted from 1), x, y and bulge to
            ' three decimals.
            outText = outText & "            Case """ & pline.layer & """" & System.Environment.NewLine
            outText = outText & "                ptArray = {" & System.Environment.NewLine
            Dim i As Integer  = 1
            For Each vtx As sPolylineVertexType  In pline.vertex
              Dim outline As String  = $"                           {i}, {vtx.x:0.000}, {vtx.y:0.000}, {vtx.bulge:0.000},"
              outText = outText & outline & System.Environment.NewLine
              i = i + 1
            Next
            ' Cutting the last 3 characters removes the final row's trailing comma and its CR+LF,
            ' so "..., 0.000," & NewLine becomes "..., 0.000" before the closing brace is added.
            outText = Microsoft.VisualBasic.Left(outText, outText.Length - 3) & System.Environment.NewLine & "                }" & System.Environment.NewLine & System.Environment.NewLine

          Next
          ' The clipboard is only written when at least one polyline produced text.
          If outText <> "" Then Clipboard.SetText(outText)
        Else
          ' A missing file is reported with a beep and a message put on the clipboard, not with a
          ' dialog.
          Beep()
          Clipboard.SetText("Problem Loading: " & fname)
        End If

    End Select

  End Sub

  Friend Function getProject() As classProject
    Return parentProject
  End Function


  ''' <summary>
  ''' Writes the whole project through netDXF_IO_DX using the project's base text height. The user
  ''' is then offered to open the file with its associated program; any launch failure is ignored.
  ''' </summary>
  Friend  Sub exportDXF(Optional fname As String  = vbNullString)

    Dim saveFileDialog As New SaveFileDialog()
    saveFileDialog.Filter = "DXF Files (*.dxf)|*.dxf|All Files (*.*)|*.*"
    saveFileDialog.Title = "Export points to DXF file"
    saveFileDialog.OverwritePrompt = True

    ' Show dialog
    If saveFileDialog.ShowDialog(picBoxRef) = DialogResult.OK Then
      Dim outputFile As String  = saveFileDialog.FileName


      Dim DXFio As New netDXF_IO_DX

      DXFio.export(getProject, outputFile, getProject.settings.baseTxtHt)
      If MsgBox("Do you want to open the exported file?", MsgBoxStyle.YesNo, "Open DXF") = MsgBoxResult.Yes Then
        Try
          Process.Start(outputFile)
        Catch ex As Exception
        End Try
      End If


    End If
  End Sub


  Friend Overrides Sub updateStatusBar(sender As Object, e As MouseEventArgs)
    ' Returns early until setStatusLabel has supplied a label.
    If IsNothing(statusLabel) Then Exit Sub
    statusLabel.Text = e.X.ToString & "  , " & e.Y.ToString & "  , ( " & ((e.X - draw_transform.dx) / draw_transform.scale).ToString & " , " & ((-e.Y + draw_transform.dy) / draw_transform.scale).ToString & " ) scale:" & draw_transform.scale.ToString & " trans->" & draw_transform.dx.ToString & " , " & draw_transform.dy.ToString
    ' Inverse of draw_transform: x = (px - dx) / scale and y = (dy - py) / scale, with y flipped
    ' because screen y grows downward. For example, px 250, dx 50, scale 2 gives x 100, and py
    ' 100, dy 300 gives y 100.
    statusLabel.Text = $"Coords: {((e.X - draw_transform.dx) / draw_transform.scale):0.00},{((-e.Y + draw_transform.dy) / draw_transform.scale):0.00} - " _
      & $"[Screen: {e.X:0.0},{e.Y:0.0}] - " _
      & $" Current Stage: {getProject.getCurrentSection.currentStageIndex} - " _
      & $"Lines: {parentProject.entities.lines.Count}, Polylines: {parentProject.entities.polylines.Count}, Texts: {parentProject.entities.labels.Count}, Hatches: {parentProject.entities.hatches.Count}, Block Refs: {parentProject.entities.blockRefs.Count}"

  End Sub

  Friend Sub setStatusLabel(_statusLabel As ToolStripStatusLabel)
    statusLabel = _statusLabel
  End Sub


End Class

End Namespace
