' Form event handlers that keep the surfaces in S3D in step with this form's controls. Almost
' every handler reads LST.SelectedIndex, treats a negative value as "nothing selected", and writes
' the control's value into that surface. Number conversion errors are usually caught and ignored,
' so the surface keeps its previous value. Main topo points are shown in DGV_TOPO and staged topo
' points in DGV_STAGE_TOPO, with grid row i always standing for Points(i). Edits to the surface at
' index 0 raise OriginalSurfaceIsChanged through SetOriginalChanged or CheckOriginalIsChanged.
Imports ValriLix
Imports System.IO
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Public Class FRM_3DSurface
  Inherits System.Windows.Forms.Form


  ''' <summary>
  ''' Copies the checkbox state into UserZ of the selected surface when the control loses focus;
  ''' CHK_UserZ_CheckedChanged below writes the same value on every click.
  ''' </summary>
  Private Sub CBX_UserZ_Validated(sender As Object, e As EventArgs) Handles CHK_UserZ.Validated
    Try
      Dim nSel As Integer = LST.SelectedIndex
      If Not nSel < 0 Then
        S3D(nSel).UserZ = CHK_UserZ.Checked
      End If
      CheckOriginalIsChanged()
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' CDbl throws on text that is not a number, for example "abc"; the empty Catch then keeps the
  ''' old RefNode coordinate. The Y, Z and angle handlers below follow the same pattern.
  ''' </summary>
  Private Sub TXT_Xref_Validated(sender As Object, e As EventArgs) Handles Txt_Xref.Validated
    Try
      Dim nSel As Integer = LST.SelectedIndex
      If Not nSel < 0 Then S3D(nSel).RefNode.X = CDbl(Txt_Xref.Text)
    Catch ex As Exception
    End Try
  End Sub

  Private Sub TXT_Yref_Validated(sender As Object, e As EventArgs) Handles TXT_Yref.Validated
    Try
      Dim nSel As Integer = LST.SelectedIndex
      If Not nSel < 0 Then S3D(nSel).RefNode.Y = CDbl(TXT_Yref.Text)
    Catch ex As Exception
    End Try
  End Sub

  Private Sub TXT_Zref_Validated(sender As Object, e As EventArgs) Handles TXT_Zref.Validated
    Try
      Dim nSel As Integer = LST.SelectedIndex
      If Not nSel < 0 Then S3D(nSel).RefNode.Z = CDbl(TXT_Zref.Text)
    Catch ex As Exception
    End Try
  End Sub

  Private Sub TXT_AngleRef_Validated(sender As Object, e As EventArgs) Handles TXT_AngleRef.Validated
    Try
      Dim nSel As Integer = LST.SelectedIndex
      If Not nSel < 0 Then S3D(nSel).RefAngle = CDbl(TXT_AngleRef.Text)
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Same pattern as the reference node, but it fills RefNodeSurvey, a separate node of the same
  ''' surface.
  ''' </summary>
  Private Sub TXT_Surv_Xref_Validated(sender As Object, e As EventArgs) Handles TXT_Surv_Xref.Validated
    Try
      Dim nSel As Integer = LST.SelectedIndex
      If Not nSel < 0 Then S3D(nSel).RefNodeSurvey.X = CDbl(TXT_Surv_Xref.Text)
    Catch ex As Exception
    End Try
  End Sub

  Private Sub TXT_Surv_Yref_Validated(sender As Object, e As EventArgs) Handles TXT_Surv_Yref.Validated
    Try
      Dim nSel As Integer = LST.SelectedIndex
      If Not nSel < 0 Then S3D(nSel).RefNodeSurvey.Y = CDbl(TXT_Surv_Yref.Text)
    Catch ex As Exception
    End Try
  End Sub

  Private Sub TXT_Surv_Zref_Validated(sender As Object, e As EventArgs) Handles TXT_Surv_Zref.Validated
    Try
      Dim nSel As Integer = LST.SelectedIndex
      If Not nSel < 0 Then S3D(nSel).RefNodeSurvey.Z = CDbl(TXT_Surv_Zref.Text)
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Selecting a surface enables the edit groups and loads its values through Update_SUR. The first
  ''' surface (index 0) cannot be deleted or switched to a perimeter. A selection of -1 leaves the
  ''' buttons in their previous state.
  ''' </summary>
  Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
    Try
      Dim nSel As Integer = LST.SelectedIndex
      If Not nSel < 0 Then
        GRB_Act.Enabled = True
        GRB_1.Enabled = True
        Update_SUR(S3D(nSel))
      End If
      If nSel = 0 Then
        BTNDelete.Enabled = False
        CHK_UsePerimeter.Enabled = False
      ElseIf nSel > 0 Then
        BTNDelete.Enabled = True
        CHK_UsePerimeter.Enabled = True
      End If
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Stores both the perimeter index and that perimeter's TAG on the surface. An empty combo
  ''' selection (-1) maps to perimeter 0. If the lookup in Project3D.Perimeters3D fails, iPER is
  ''' reset to 0 in the Catch.
  ''' </summary>
  Private Sub CBX_Perimeter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Perimeter.SelectedIndexChanged
    Dim nSel As Integer
    Try
      nSel = LST.SelectedIndex
      If Not nSel < 0 Then
        Dim nPer As Integer = CBX_Perimeter.SelectedIndex
        If nPer < 0 Then nPer = 0
        S3D(nSel).iPER = nPer
        S3D(nSel).PerimeterTag = Project3D.Perimeters3D(nPer).TAG
      End If
    Catch ex As Exception
      S3D(nSel).iPER = 0
    End Try
  End Sub

  Private Sub CHK_UserZ_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UserZ.CheckedChanged
    Try
      Dim nSel As Integer = LST.SelectedIndex
      If Not nSel < 0 Then
        S3D(nSel).UserZ = CHK_UserZ.Checked
      End If
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' The wall-offset perimeter combo can only be used while the wall-offset option is ticked.
  ''' </summary>
  Private Sub CHK_UseWallOffset_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseWallOffset.CheckedChanged
    If CHK_UseWallOffset.Checked Then
      CBX_WP_Index.Enabled = True
    Else
      CBX_WP_Index.Enabled = False
    End If
  End Sub

  ''' <summary>
  ''' Clamps the chosen wall-offset perimeter into range. With 3 perimeters, an index of 5 or -1
  ''' becomes 0. With no surface selected, S3D(-1) throws and the Catch leaves everything unchanged.
  ''' </summary>
  Private Sub CBX_PEROnly_Validated(sender As Object, e As EventArgs) Handles CBX_WP_Index.Validated
    Try
      Dim nSur As Integer = LST.SelectedIndex
      Dim nPer As Integer = CBX_WP_Index.SelectedIndex
      If nPer < 0 Then nPer = 0
      If nPer > Project3D.Perimeters3D.Count - 1 Then nPer = 0
      S3D(nSur).WP_Index = nPer
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Saves the wall-offset flag together with the currently chosen perimeter index, so WP_Index is
  ''' set even if the combo itself was never validated.
  ''' </summary>
  Private Sub CBX_UseWallOffset_Validated(sender As Object, e As EventArgs) Handles CHK_UseWallOffset.Validated
    Try
      Dim nSel As Integer = LST.SelectedIndex
      S3D(nSel).UseWallOffset = CHK_UseWallOffset.Checked
      Dim nPer As Integer = CBX_WP_Index.SelectedIndex
      If nPer < 0 Then nPer = 0
      S3D(nSel).WP_Index = nPer
    Catch ex As Exception
    End Try
  End Sub

  Private Sub InitFormLocale()
    MOD_Localization.InitFormLocale(Me)
  End Sub


  ''' <summary>
  ''' VoiceOffForForm is True from load until the form is hidden, when it is set back to False.
  ''' </summary>
  Public Sub Form_loading(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    VoiceOffForForm = True
  End Sub
  Public Sub Form_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
    If Not Me.Visible Then VoiceOffForForm = False
  End Sub
#Region " TYPES (Excav/fill/notExc)"

  ''' <summary>
  ''' IsUpdating blocks this handler while the form fills its own controls. Excavation (0) warns
  ''' when the surface has no perimeter, but the Type is still set to 0 either way. Fill (1) sets
  ''' Type 1 and is the only case that shows the excavation-type combo. Case 2 only colours the
  ''' surface blue and leaves Type as it was.
  ''' </summary>
  Private Sub CBX_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TYPE.SelectedIndexChanged
    If IsUpdating Then Exit Sub
    Dim nSel As Integer = LST.SelectedIndex
    If nSel < 0 Then Exit Sub
    Dim S As String
    Dim SHOWEXCMODE As Boolean = False
    Select Case CBX_TYPE.SelectedIndex
      Case 0 'exc
        Try
          If Not S3D(nSel).UsePerimeter And CBX_TYPE.SelectedIndex = 0 Then
            S = "An excavation surface needs to have a perimeter included." & vbCrLf
            S += "Please include a perimeter first."
            MsgBox(S, MsgBoxStyle.OkOnly, MyProgName & ":  Warning")
            S3D(nSel).Type = 0
            CBX_Perimeter.Focus()
          End If
        Catch Hh As Exception
        End Try
        S3D(nSel).Type = 0
      Case 1 'fill
        S3D(nSel).Type = 1
        SHOWEXCMODE = True
      Case 2
        S3D(nSel).MyColor = Color.Blue
    End Select
    CBX_ExcavationType.Visible = SHOWEXCMODE
  End Sub
#End Region

#Region "Buttons/commands"

  Private Sub BTN_ImportDTM_Click(sender As Object, e As EventArgs) Handles BTN_ImportDTM.Click

  End Sub

#End Region

#Region "SURVEY NEW METHOD"

  ''' <summary>
  ''' Replaces the selected surface's topo points with the points read from a .xyh or .txt file. It
  ''' returns early if the dialog is cancelled or the file does not exist.
  ''' </summary>
  Private Sub BTN_ImportSurvey_Click(sender As Object, e As EventArgs) Handles BTN_ImportSurvey.Click
    Dim OpenFileDialog0 As New OpenFileDialog()
    OpenFileDialog0.Filter = "Point files (*.xyh)|*.xyh|(*.txt)|*.txt"
    If OpenFileDialog0.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
    Dim strFilename As String
    strFilename = OpenFileDialog0.FileName
    If File.Exists(strFilename) Then Else Exit Sub
    Dim PTS As List(Of Entities.sTopoPoint)
    PTS = ValriLix.FileIO.Import.ImportCoordFile(strFilename)
    Dim nsel As Integer = LST.SelectedIndex
    Dim PC As New TopoPointCollection
    PC.AddTopoPoints(PTS)

    S3D(nsel).TopoPoints = PC
    ' Points are pushed to DxLinkWrap before surfaces, then the grid is rebuilt from the new
    ' collection.
    Project3D.DxLinkWrap.UpdateTopoPoints(Project3D)
    Project3D.DxLinkWrap.UpdateSurfaces(Project3D)
    SetupPointsDatagridColumns(S3D(nsel).TopoPoints)
    SetOriginalChanged()
  End Sub

  Private Sub SetupPointsDatagridColumns(ByRef pointCollection As TopoPointCollection)
    Dim source As New BindingSource()
    UpdateDGV_Topo(DGV_TOPO, pointCollection)
  End Sub

  ''' <summary>
  ''' Rebuilds the grid from scratch, one row per point in list order, so row i matches Points(i)
  ''' for the cell and row handlers. A Nothing collection leaves the grid empty.
  ''' </summary>
  Private Sub UpdateDGV_Topo(ByRef D As DataGridView, ByRef PT As TopoPointCollection)
    D.Rows.Clear()
    Dim i As Integer = -1
    If PT Is Nothing Then Exit Sub
    For Each p In PT.Points
      i += 1
      D.Rows.Add()
      UpdateDGV_TopoRow(p, i, D)
    Next
  End Sub


  ''' <summary>
  ''' Columns 0, 1 and 2 hold x, y and z.
  ''' </summary>
  Private Sub UpdateDGV_TopoRow(ByRef p As Entities.sTopoPoint, ByRef i As Integer, ByRef D As DataGridView)
    D.Item(0, i).Value = p.x
    D.Item(1, i).Value = p.y
    D.Item(2, i).Value = p.z
  End Sub

#End Region

#Region "move and rotate"

  ''' <summary>
  ''' Opens FRM_Node3D seeded with a new node's coordinates. Only when GetValues returns True are
  ''' N's coordinates passed to MovePlan and the topo grid refreshed.
  ''' </summary>
  Private Sub BTN_TRANSPOSE_Click(sender As Object, e As EventArgs) Handles BTN_TRANSPOSE.Click
    Dim nsel As Integer = LST.SelectedIndex
    If nsel < 0 Then Exit Sub
    Dim nx As Double = 10.0
    Dim N As New Node3D()
    Dim F As New FRM_Node3D(N.X, N.Y, N.Z)
    If F.GetValues Then
      S3D(nsel).MovePlan(N.X, N.Y, N.Z)
      UpdateDGV_Topo(DGV_TOPO, S3D(nsel).TopoPoints)
    End If
  End Sub

  Private Sub BTN_ROTATE_Click(sender As Object, e As EventArgs) Handles BTN_ROTATE.Click

  End Sub

#End Region

#Region "General"


  ''' <summary>
  ''' Acts only on the first surface. The flag is set only when both values are given and differ:
  ''' InitVal 1 and NewVal 2 set it, while either being Nothing leaves it untouched. Comparison
  ''' errors between mismatched objects are ignored.
  ''' </summary>
  Private Sub CheckOriginalIsChanged(Optional InitVal As Object = Nothing, Optional NewVal As Object = Nothing)
    If LST.SelectedIndex = 0 Then
      Try
        If InitVal IsNot Nothing And NewVal IsNot Nothing Then
          If InitVal <> NewVal Then OriginalSurfaceIsChanged = True
        End If
      Catch ex As Exception
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Only edits to the surface at index 0 mark the original surface as changed.
  ''' </summary>
  Private Sub SetOriginalChanged()
    If LST.SelectedIndex = 0 Then OriginalSurfaceIsChanged = True
  End Sub


  ''' <summary>
  ''' Writes the checkbox state to the selected surface, then flags the original surface if it is
  ''' the one selected.
  ''' </summary>
  Private Sub CHK_AdjustExc_Click(sender As Object, e As EventArgs) Handles CHK_AdjustExc.Click
    If Not LST.SelectedIndex < 0 Then S3D(LST.SelectedIndex).AdjustDueToExcavations = CHK_AdjustExc.Checked
    SetOriginalChanged()
  End Sub

  ''' <summary>
  ''' Caps every topo z of the selected surface at the entered elevation (default 300). An empty
  ''' answer cancels. With El.max 300, a z of 320 becomes 300 and 250 stays 250.
  ''' </summary>
  Private Sub BTN_LimitElevations_Click(sender As Object, e As EventArgs) Handles BTN_LimitElevations.Click
    'Limit the max elevation to fix voids/external walls (complete with overhangs) etc etc
    Dim El_Max As Double = 300.0
    Dim F As New FRM_GenericInput("Max elevation", "Enter El.max", El_Max)
    F.ShowDialog()
    If F.getValue <> "" Then
      'the value is the max accepted elevation as a string
      Dim nsel As Integer = LST.SelectedIndex
      If nsel = 0 Then OriginalSurfaceIsChanged = True
      With S3D(nsel)
        El_Max = CDbl(F.getValue)
        For Each P In .TopoPoints.Points
          P.z = Math.Min(P.z, El_Max)
        Next
        ' IsUpdating is raised while the grid is refilled, so handlers that test it, such as
        ' CBX_TYPE's, return at once.
        IsUpdating = True
        UpdateDGV_Topo(DGV_TOPO, .TopoPoints)

        IsUpdating = False
      End With
    End If
  End Sub

  ''' <summary>
  ''' Stores the committed combo index as the excavation type; SelectionChangeCommitted fires only
  ''' for user choices, not for code that sets the index.
  ''' </summary>
  Private Sub CBX_ExcavationType_SelectedValChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_ExcavationType.SelectionChangeCommitted
    If Not LST.SelectedIndex < 0 Then S3D(LST.SelectedIndex).ExcavationType = CBX_ExcavationType.SelectedIndex
  End Sub

#End Region

#Region "Staged excavation"

  ''' <summary>
  ''' Appends a stage entry numbered with the project's current stage. Selecting the new last item
  ''' raises LST_STAGE_TOPO_SelectedIndexChanged, which shows its options.
  ''' </summary>
  Private Sub BTN_STAGE_TOPO_ADD_Click(sender As Object, e As EventArgs) Handles BTN_STAGE_TOPO_ADD.Click
    If LST.SelectedIndex < 0 Then Exit Sub
    Dim nsel As Integer = LST.SelectedIndex
    Dim D As New TopoStageCollection
    D.MyStage = Project3D.StageNumber
    S3D(nsel).StageTopo.Add(D)
    LST_STAGE_TOPO.Items.Add("Stage " & CStr(D.MyStage))
    LST_STAGE_TOPO.SelectedIndex = LST_STAGE_TOPO.Items.Count - 1
  End Sub

  Private Sub BTN_STAGE_TOPO_DEL_Click(sender As Object, e As EventArgs) Handles BTN_STAGE_TOPO_DEL.Click
    If LST.SelectedIndex < 0 Then Exit Sub
    Dim nsel As Integer = LST.SelectedIndex
    Dim nStageSel As Integer = LST_STAGE_TOPO.SelectedIndex
    If nStageSel < 0 Then Exit Sub
    ' The surface list and the list box are trimmed at the same index, so list item k keeps
    ' matching StageTopo(k).
    S3D(nsel).StageTopo.RemoveAt(nStageSel)
    LST_STAGE_TOPO.Items.RemoveAt(nStageSel)
    ' Selects the previous entry, or the first one when the first was deleted. Only an empty list
    ' gets -1, which hides the options and disables the stage list.
    LST_STAGE_TOPO.SelectedIndex = Math.Min(Math.Max(nStageSel - 1, 0), LST_STAGE_TOPO.Items.Count - 1)
  End Sub

  ''' <summary>
  ''' A missing selection hides the stage options. Otherwise the selected stage's points, number and
  ''' activation type are loaded.
  ''' </summary>
  Private Sub LST_STAGE_TOPO_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_STAGE_TOPO.SelectedIndexChanged
    If LST_STAGE_TOPO.SelectedIndex < 0 Then GRB_STAGE_TOPO_OPTS.Visible = False : LST_STAGE_TOPO.Enabled = False : Exit Sub
    GRB_STAGE_TOPO_OPTS.Visible = True
    GRB_STAGE_TOPO_OPTS.Enabled = True
    LST_STAGE_TOPO.Enabled = True
    Dim nsel As Integer = LST.SelectedIndex
    Dim nStageSel As Integer = LST_STAGE_TOPO.SelectedIndex
    UpdateStageTopoOpts(S3D(nsel), nStageSel)
  End Sub

  ''' <summary>
  ''' ValidatePositiveNumber signals bad input by throwing. Cancelling keeps focus in the box until
  ''' the text is accepted.
  ''' </summary>
  Private Sub TXT_STAGE_TOPO_STAGE_TextValidating(sender As Object, e As CancelEventArgs) Handles TXT_STAGE_TOPO_STAGE.Validating
    Try
      ValidatePositiveNumber(TXT_STAGE_TOPO_STAGE)
    Catch ex As Exception
      e.Cancel = True
    End Try
  End Sub

  ''' <summary>
  ''' Runs only after Validating accepted the text, then stores it as the stage number.
  ''' </summary>
  Private Sub TXT_STAGE_TOPO_STAGE_TextValidated(sender As Object, e As EventArgs) Handles TXT_STAGE_TOPO_STAGE.Validated
    If LST.SelectedIndex < 0 Then Exit Sub
    Dim nsel As Integer = LST.SelectedIndex
    Dim nStageSel As Integer = LST_STAGE_TOPO.SelectedIndex
    If nStageSel < 0 Then Exit Sub
    S3D(nsel).StageTopo(nStageSel).MyStage = CInt(TXT_STAGE_TOPO_STAGE.Text)
  End Sub

  ''' <summary>
  ''' An empty combo selection (-1) is stored as activation type 0.
  ''' </summary>
  Private Sub CBX_STAGE_TOPO_ActiveType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_STAGE_TOPO_ActiveType.SelectionChangeCommitted
    If LST.SelectedIndex < 0 Then Exit Sub
    Dim nsel As Integer = LST.SelectedIndex
    Dim nStageSel As Integer = LST_STAGE_TOPO.SelectedIndex
    If nStageSel < 0 Then Exit Sub
    S3D(nsel).StageTopo(nStageSel).ActivateType = Math.Max(CBX_STAGE_TOPO_ActiveType.SelectedIndex, 0)

  End Sub

  ''' <summary>
  ''' Refills the stage list and selects the last stage. A Nothing or empty StageTopo leaves the
  ''' list empty with no selection.
  ''' </summary>
  Private Sub UpdateStageTopoList(ByRef s As Surface3D)
    LST_STAGE_TOPO.Items.Clear()
    If s.StageTopo Is Nothing Then Exit Sub
    If s.StageTopo.Count = 0 Then Exit Sub
    For Each D In s.StageTopo
      LST_STAGE_TOPO.Items.Add("Stage " & CStr(D.MyStage))
    Next
    LST_STAGE_TOPO.SelectedIndex = s.StageTopo.Count - 1
  End Sub

  ''' <summary>
  ''' nI must be a valid index into s.StageTopo; every caller takes it from the list selection.
  ''' </summary>
  Private Sub UpdateStageTopoOpts(ByRef s As Surface3D, ByRef nI As Integer)
    UpdateDGV_Topo(DGV_STAGE_TOPO, s.StageTopo(nI).TopoPoints)
    TXT_STAGE_TOPO_STAGE.Text = s.StageTopo(nI).MyStage
    CBX_STAGE_TOPO_ActiveType.SelectedIndex = s.StageTopo(nI).ActivateType
  End Sub

  ''' <summary>
  ''' Copies an edited cell into the matching stage point, with row i standing for Points(i). The
  ''' placeholder new row is skipped, and conversion errors are ignored.
  ''' </summary>
  Private Sub DVG_STAGE_TOPO_CELL_VALIDATED(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_STAGE_TOPO.CellValidated
    If LST.SelectedIndex < 0 Then Exit Sub
    Dim nsel As Integer = LST.SelectedIndex
    Dim nStageSel As Integer = LST_STAGE_TOPO.SelectedIndex
    If nStageSel < 0 Then Exit Sub
    Dim i As Integer = e.RowIndex
    If DGV_STAGE_TOPO.Rows(i).IsNewRow Then Exit Sub
    Try
      Select Case e.ColumnIndex
        Case 0
          S3D(nsel).StageTopo(nStageSel).TopoPoints.Points(i).X = DGV_STAGE_TOPO.Item(0, i).Value
        Case 1
          S3D(nsel).StageTopo(nStageSel).TopoPoints.Points(i).Y = DGV_STAGE_TOPO.Item(1, i).Value
        Case 2
          S3D(nsel).StageTopo(nStageSel).TopoPoints.Points(i).Z = DGV_STAGE_TOPO.Item(2, i).Value
      End Select
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Handles UserDeletingRow, so the point at the row's index is removed before the grid drops the
  ''' row, keeping both in step.
  ''' </summary>
  Private Sub DVG_STAGE_TOPO_ROW_DELETED(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_STAGE_TOPO.UserDeletingRow
    If LST.SelectedIndex < 0 Then Exit Sub
    Dim nsel As Integer = LST.SelectedIndex
    Dim nStageSel As Integer = LST_STAGE_TOPO.SelectedIndex
    If nStageSel < 0 Then Exit Sub
    Dim i As Integer = e.Row.Index
    S3D(nsel).StageTopo(nStageSel).TopoPoints.Points.RemoveAt(i)
  End Sub

  ''' <summary>
  ''' Adds a point named after the new count, so a stage with 3 points gets "P4". It then fills the
  ''' grid row for that last point.
  ''' </summary>
  Private Sub DGV_STAGE_TOP_ROW_ADDED(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_STAGE_TOPO.UserAddedRow
    If LST.SelectedIndex < 0 Then Exit Sub
    Dim nsel As Integer = LST.SelectedIndex
    Dim nStageSel As Integer = LST_STAGE_TOPO.SelectedIndex
    If nStageSel < 0 Then Exit Sub
    Dim P As New Entities.sTopoPoint
    P.Name = "P" & CStr(S3D(nsel).StageTopo(nStageSel).TopoPoints.Points.Count + 1)
    S3D(nsel).StageTopo(nStageSel).TopoPoints.Points.Add(P)
    Dim i As Integer = S3D(nsel).StageTopo(nStageSel).TopoPoints.Points.Count - 1
    UpdateDGV_TopoRow(S3D(nsel).StageTopo(nStageSel).TopoPoints.Points(i), i, DGV_STAGE_TOPO)
  End Sub

  ''' <summary>
  ''' Appends clones of the main surface's points to the selected stage. Existing stage points are
  ''' kept, not replaced.
  ''' </summary>
  Private Sub BTN_STAGETOPO_CLONE_FROM_MAIN_Click(sender As Object, e As EventArgs) Handles BTN_STAGETOPO_CLONE_FROM_MAIN.Click
    If LST.SelectedIndex < 0 Then Exit Sub
    Dim nsel As Integer = LST.SelectedIndex
    Dim nStageSel As Integer = LST_STAGE_TOPO.SelectedIndex
    If nStageSel < 0 Then Exit Sub
    If S3D(nsel).TopoPoints Is Nothing Then Exit Sub
    If S3D(nsel).TopoPoints.Points Is Nothing Then Exit Sub
    For Each P In S3D(nsel).TopoPoints.Points
      S3D(nsel).StageTopo(nStageSel).TopoPoints.AddTopoPoint(P.GetClone)
    Next
    UpdateDGV_Topo(DGV_STAGE_TOPO, S3D(nsel).StageTopo(nStageSel).TopoPoints)
  End Sub

  ''' <summary>
  ''' Builds a benched berm from the surface's perimeter for the selected stage.
  ''' </summary>
  Private Sub BTN_STAGETOPO_SET_BERM_Click(sender As Object, e As EventArgs) Handles BTN_STAGETOPO_SET_BERM.Click
    If LST.SelectedIndex < 0 Then Exit Sub
    Dim nsel As Integer = LST.SelectedIndex
    Dim nStageSel As Integer = LST_STAGE_TOPO.SelectedIndex
    If nStageSel < 0 Then Exit Sub

    ' The stage number is capped at the upper bound of IsActive so Zuser(n) stays in range. Stage
    ' 7 with a bound of 4 reads Zuser(4).
    Dim n As Integer = Math.Min(S3D(nsel).IsActive.GetUpperBound(0), S3D(nsel).StageTopo(nStageSel).MyStage)
    Dim H1 As Double = S3D(nsel).Zuser(n)
    Dim BrmWidt As Double = 5.0
    ' Berm width is 5 by default and 1.5 when UnitSystem is above 1. H2 lies two widths below H1:
    ' H1 100 gives H2 90, or 97 for width 1.5.
    If Project3D.GeneralInfo.UnitSystem > 1 Then BrmWidt = 1.5
    Dim H2 As Double = H1 - BrmWidt * 2
    Dim RAngle As Double = 30.0
    Dim F As New FRM_Bench(H1, H2, BrmWidt, RAngle)
    ' X is the horizontal run: |H1 − H2| divided by Tan(RAD(RAngle)).
    Dim X As Double = Math.Abs(Math.Abs(H1 - H2) / Math.Tan(RAD(RAngle)))
    S3D(nsel).StageTopo(nStageSel).AddNodesToTopoPoints(S3D(nsel).SetBenchedFromPerimeter(Project3D.Perimeters3D(S3D(nsel).iPER), H1, H2, BrmWidt, X, Project3D), True)
    UpdateDGV_Topo(DGV_STAGE_TOPO, S3D(nsel).StageTopo(nStageSel).TopoPoints)
  End Sub


  ''' <summary>
  ''' Makes sure the point list exists, then adds a point named from the count before adding, so 3
  ''' points give "P3". The committed row is e.Row.Index - 1, because e.Row is the fresh placeholder
  ''' row below it.
  ''' </summary>
  Private Sub DGV_TOPO_UserAddingRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_TOPO.UserAddedRow
    If LST.SelectedIndex < 0 Then Exit Sub
    Dim nsel As Integer = LST.SelectedIndex
    If S3D(nsel).TopoPoints Is Nothing Then S3D(nsel).TopoPoints = New TopoPointCollection
    If S3D(nsel).TopoPoints.Points Is Nothing Then S3D(nsel).TopoPoints.Points = New List(Of Entities.sTopoPoint)
    Dim p As New Entities.sTopoPoint()
    p.Name = "P" & CStr(S3D(nsel).TopoPoints.Points.Count)
    S3D(nsel).TopoPoints.Points.Add(p)
    Dim n As Integer = e.Row.Index - 1
    UpdateDGV_TopoRow(p, n, DGV_TOPO)
    SetOriginalChanged()
  End Sub


  ''' <summary>
  ''' Runs before the grid removes the row, dropping the point at the same index so grid rows and
  ''' Points stay aligned.
  ''' </summary>
  Private Sub DGV_TOPO_UserDeleted(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_TOPO.UserDeletingRow
    If LST.SelectedIndex < 0 Then Exit Sub
    Dim nsel As Integer = LST.SelectedIndex
    If S3D(nsel).TopoPoints Is Nothing Then S3D(nsel).TopoPoints = New TopoPointCollection
    If S3D(nsel).TopoPoints.Points Is Nothing Then S3D(nsel).TopoPoints.Points = New List(Of Entities.sTopoPoint)
    S3D(nsel).TopoPoints.Points.RemoveAt(e.Row.Index)
    SetOriginalChanged()


  End Sub

  ''' <summary>
  ''' Rejects text that is not a number by cancelling, which keeps the cell in edit mode. The
  ''' placeholder new row is not checked.
  ''' </summary>
  Private Sub DGV_TOPO_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGV_TOPO.CellValidating
    If LST.SelectedIndex < 0 Then Exit Sub
    Dim nsel As Integer = LST.SelectedIndex
    Dim i As Integer = e.RowIndex
    If DGV_TOPO.Rows(i).IsNewRow Then Exit Sub
    Try
      Dim V As Double = 0
      V = CDbl(e.FormattedValue)
    Catch ex As Exception
      e.Cancel = True
    End Try
  End Sub

  ''' <summary>
  ''' Writes the parsed value into Points(i) only when it differs from the stored coordinate, so
  ''' SetOriginalChanged fires only on a real change.
  ''' </summary>
  Private Sub DGV_TOPO_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_TOPO.CellValidated
    If LST.SelectedIndex < 0 Then Exit Sub
    Dim nsel As Integer = LST.SelectedIndex
    If S3D(nsel).TopoPoints Is Nothing Then S3D(nsel).TopoPoints = New TopoPointCollection
    If S3D(nsel).TopoPoints.Points Is Nothing Then S3D(nsel).TopoPoints.Points = New List(Of Entities.sTopoPoint)
    Dim i As Integer = e.RowIndex
    Try
      Dim V As Double = 0
      V = CDbl(DGV_TOPO.Item(e.ColumnIndex, i).FormattedValue)
      Select Case e.ColumnIndex
        Case 0
          If Not V = S3D(nsel).TopoPoints.Points(i).x Then S3D(nsel).TopoPoints.Points(i).x = V : SetOriginalChanged()
        Case 1
          If Not V = S3D(nsel).TopoPoints.Points(i).y Then S3D(nsel).TopoPoints.Points(i).y = V : SetOriginalChanged()
        Case 2
          If Not V = S3D(nsel).TopoPoints.Points(i).z Then S3D(nsel).TopoPoints.Points(i).z = V : SetOriginalChanged()
      End Select
    Catch ex As Exception
    End Try
  End Sub

#End Region

End Class
End Namespace
