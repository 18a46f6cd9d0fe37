Namespace DEEPEX2014
Partial Public Class FRM_TunnelInstance
    Inherits System.Windows.Forms.Form

    '--Modal variables
    '--Local Tunnel instance
    '--Flag the desired behavior of the program
    '--Tunnel cross-section properties

    Private Sub DGV_areas_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_areas.CellContentDoubleClick
        'START BY SEEKING empty cells
        If IsNothing(DGV_areas.CurrentCell) = False Then
            If DGV_areas.CurrentCell.ColumnIndex = 2 Then
                ' While a checkbox is being toggled, Value still holds the old state.
                ' EditedFormattedValue gives the state the user just set, which decides whether
                ' column 3 is editable.
                If CBool(DGV_areas.CurrentCell.EditedFormattedValue) Then
                    'Activate the cell
                    ActivateDGVcell(DGV_areas, 3, DGV_areas.CurrentCell.RowIndex)
                Else
                    'Disable the cell
                    DisableDGVcell(DGV_areas, 3, DGV_areas.CurrentCell.RowIndex)
                End If
            End If
        End If
    End Sub

    Private Sub DGV_areas_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_areas.CellValidated
        If e.ColumnIndex = 1 Then
            validateCoordinate(DGV_areas, e.RowIndex, e.ColumnIndex)
        ElseIf e.ColumnIndex = 3 Then
            'CHECK IF WE ALLOW UNDRAINED BEHAVIOR (CHECKBOX CHECKED)
            If CBool(DGV_areas.Rows(e.RowIndex).Cells(2).Value) = True Then
                ' By CellValidated the checkbox value is committed, so Value is read here. Column
                ' 3 is validated only when the row's column 2 box is checked.
                validateCoordinate(DGV_areas, e.RowIndex, e.ColumnIndex)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A quick double click on a checkbox raises one content click and one content double click.
    ''' Handling both keeps column 3 in step with column 2.
    ''' </summary>
    Private Sub DGV_linings_Cellclicked(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_linings.CellContentClick

        'if clicked on the checkbox select/deselect the check cell and check the first value
        If IsNothing(DGV_linings.CurrentCell) = False Then
            If DGV_linings.CurrentCell.ColumnIndex = 2 Then
                If CBool(DGV_linings.CurrentCell.EditedFormattedValue) Then
                    'Activate the cell
                    ActivateDGVcell(DGV_linings, 3, DGV_linings.CurrentCell.RowIndex)
                Else
                    'Disable the cell
                    DisableDGVcell(DGV_linings, 3, DGV_linings.CurrentCell.RowIndex)
                End If
            End If
        End If
    End Sub

    Private Sub DGV_linings_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_linings.CellContentDoubleClick


        'START BY SEEKING empty cells
        If IsNothing(DGV_linings.CurrentCell) = False Then
            If DGV_linings.CurrentCell.ColumnIndex = 2 Then
                If CBool(DGV_linings.CurrentCell.EditedFormattedValue) Then
                    'Activate the cell
                    ActivateDGVcell(DGV_linings, 3, DGV_linings.CurrentCell.RowIndex)
                Else
                    'Disable the cell
                    DisableDGVcell(DGV_linings, 3, DGV_linings.CurrentCell.RowIndex)
                End If
            End If
        End If
    End Sub


    Private Sub DGV_linings_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_linings.CellValidated

        If e.ColumnIndex = 1 Then
            validateCoordinate(DGV_linings, e.RowIndex, e.ColumnIndex)
        ElseIf e.ColumnIndex = 3 Then
            'CHECK IF WE ALLOW UNDRAINED BEHAVIOR (CHECKBOX CHECKED)
            If CBool(DGV_linings.Rows(e.RowIndex).Cells(2).Value) = True Then
                validateCoordinate(DGV_linings, e.RowIndex, e.ColumnIndex)
            End If
        End If
    End Sub

    Private Sub CBX_SECTION_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SECTION.SelectedIndexChanged
        ' This handler does nothing while UpdateOnchange is off, so filling the combo does not
        ' regenerate regions.
        If UpdateOnchange Then

            ' The tag is set before regions are generated from the newly selected section. The
            ' ring group is shown only for SHAPE_TYPE 0.
            Ttemp.SectionTag = Project3D.TunnelSections(CBX_SECTION.SelectedIndex).Tag
            Ttemp.GenerateRegions(Project3D.TunnelSections(CBX_SECTION.SelectedIndex), Project3D.GeneralInfo,
                                  Project3D.Linings)
            '--UPDATE DRIVING SPECIFIC STUFF
            If Project3D.TunnelSections(CBX_SECTION.SelectedIndex).SHAPE_TYPE = 0 Then
                GRB_RINGS.Visible = True
            Else
                GRB_RINGS.Visible = False
            End If
            UpdateStagesToFRM(Ttemp)
        End If

    End Sub


    Private Sub BTN_editSections_Click(sender As Object, e As EventArgs) Handles BTN_editSections.Click
        'Store the current selection
        Dim n As Integer = CBX_SECTION.SelectedIndex

        'Edit the liner sections
        Dim F As New FRM_TunnelSec(Project3D.TunnelSections, n)
        ' Section definitions are shared by every tunnel instance in every design section. On
        ' accept, all of them regenerate their regions, and the local copy Ttemp is then
        ' regenerated separately.
        If F.GetVals = True Then
            'UPDATE EXISTING DESIGN SECTIONS
            For Each D As DesignSection In Project3D.DesignSections
                If D.TunnelInstances.Count > 0 Then

                    For Each T As TunnelInstance In D.TunnelInstances
                        '--Redefine the local regions
                        '--This will copy changes of the general section properties
                        '--into the instance regions
                        T.GenerateRegionsWithActive(D.ProjectInfo, Project3D.Linings, Project3D.TunnelSections)

                    Next
                End If
            Next

            '--UPDATE SELECTED SECTION
            Ttemp.SectionTag = Project3D.TunnelSections(CBX_SECTION.SelectedIndex).Tag
            Ttemp.GenerateRegions(Project3D.TunnelSections(CBX_SECTION.SelectedIndex), Project3D.GeneralInfo,
                                Project3D.Linings)
            '--UPDATE
            UpdateStagesToFRM(Ttemp)
        End If

    End Sub

    Private Sub UpdateStageColumns(ByRef DS As DesignSection)

        Dim nstg = DS.GetNumberOfStages()

        'Add stage names
        For i = 0 To nstg
            ' The loop is inclusive, so nstg = 3 adds four entries, stages 0 to 3. Items are
            ' appended, so item i is stage i only when the columns start empty.
            COL_STG.Items.Add($"{i}: {DS.Staging(0).S(i).Name}")
            COL_STAGE_S.Items.Add($"{i}: {DS.Staging(0).S(i).Name}")
        Next
        'Update permeability units
        COL_PERMEAB.HeaderText = "Permeability " & DS.ProjectInfo.UnitL & "/sec"
    End Sub

    '--------------------------------------------------------------
    '                   TBM CONSOLIDATION DGV IMPORT/EXPORT
    '--------------------------------------------------------------
    Private Sub UpdateDGV_Consolidation(ByRef T As TunnelInstance, ByRef D As DataGridView)
        '--[MAT][CHK][UD PERM][CHK UD TIME][CNS_TIME](if defined)[ALLOW]
        'CHK = CHECK BOX TO ALLOW USER DEFINED
        'ALLOW: check box to allow material strength reduction with time
        'ctwork is tends to zero and the soil is assumed undrained

        'TUNNEL INSTANCE MUST BE UPDATED ALREADY
        D.Rows.Clear()
        ' indexer is raised before each Rows.Add, so it equals the index of the row just added
        ' after the Clear.
        Dim indexer As Integer = -1
        'Remove settings of stages that no longer exist
        Dim sn As Integer = COL_STG.Items.Count - 1

        ' Walk backwards so RemoveAt does not skip entries. Settings whose stage index is negative
        ' or exceeds the last listed stage are dropped, so COL_STG must be filled before this runs.
        For i = T.ConsolidationParam.Count - 1 To 0 Step -1
            If T.ConsolidationParam(i).MyN > sn OrElse T.ConsolidationParam(i).MyN < 0 Then
                T.ConsolidationParam.RemoveAt(i)
            End If
        Next

        For Each TP As TunnelInstanceStageProperties In T.ConsolidationParam


            indexer = indexer + 1
            D.Rows.Add()
            '--STAGE NAME
            D(0, indexer).Value = COL_STG.Items(TP.MyN)
            If TP.HasUserSpecifiedPermeability Then
                D(1, indexer).Value = 1
            Else
                D(1, indexer).Value = 0

            End If
            D(2, indexer).Value = TP.Permeability
            If TP.HasUserDefinedConsolidationTime = False Then
                D(3, indexer).Value = 0
            Else
                D(3, indexer).Value = 1
            End If
            D(4, indexer).Value = TP.ConsolidationTime

            If TP.TreatAsPermeable = False Then
                D(5, indexer).Value = 0
            Else
                D(5, indexer).Value = 1
            End If

            '--TravelTimeRatio
            'ConsolidationTravelTimeRatio
            D(6, indexer).Value = TP.DrawDownPercent

            If TP.hasActivateContraction Then
                D(7, indexer).Value = 1
            Else
                D(7, indexer).Value = 0
            End If
            ' SoilLossPercent is stored as a fraction and shown as a percent. For example, 0.004
            ' stored shows as 0.4.
            D(8, indexer).Value = TP.SoilLossPercent * 100

        Next

    End Sub
    Private Sub GetDGV_Consolidation(ByRef T As TunnelInstance, ByRef D As DataGridView)
        '--TUNNEL INSTANCE MUST BE UPDATED ALREADY
        T.ConsolidationParam.Clear()

        For i = 0 To D.Rows.Count - 1
            If D.Rows(i).IsNewRow = False Then
                'Extract from current DGV

                Dim NewConsolidation As New TunnelInstanceStageProperties

                ' The stage is recovered by matching the cell text against the combo items. Text
                ' with no exact match gives -1.
                NewConsolidation.MyN = COL_STG.Items.IndexOf(D(0, i).Value)
                ' Checkbox cells are written as 1 or 0 on load and read back by comparing with 1.
                ' Any other value is read as unchecked.
                If D(1, i).Value = 1 Then
                    NewConsolidation.HasUserSpecifiedPermeability = True
                Else
                    NewConsolidation.HasUserSpecifiedPermeability = False
                End If
                If IsNothing(D(2, i).Value) = False Then
                    NewConsolidation.Permeability = D(2, i).Value
                End If
                If D(3, i).Value = 1 Then
                    NewConsolidation.HasUserDefinedConsolidationTime = True
                Else
                    NewConsolidation.HasUserDefinedConsolidationTime = False
                End If
                If IsNothing(D(4, i).Value) = False Then
                    NewConsolidation.ConsolidationTime = D(4, i).Value
                End If

                '--ADD THE ITEM
                T.ConsolidationParam.Add(NewConsolidation)



                If D(5, i).Value = 1 Then
                    NewConsolidation.TreatAsPermeable = True
                Else
                    NewConsolidation.TreatAsPermeable = False
                End If

                If IsNothing(D(6, i).Value) = False Then
                    NewConsolidation.DrawDownPercent = D(6, i).Value
                Else
                    ' An empty drawdown cell is stored as 100. An empty soil-loss cell below is
                    ' stored as 0.
                    NewConsolidation.DrawDownPercent = 100 'use ctw
                End If

                If D(7, i).Value = 1 Then
                    NewConsolidation.hasActivateContraction = True
                Else
                    NewConsolidation.hasActivateContraction = False
                End If

                If IsNothing(D(8, i).Value) = False Then
                    NewConsolidation.SoilLossPercent = D(8, i).Value
                    ' This reverses the scaling on display. An entry of 0.4 is stored as 0.004.
                    NewConsolidation.SoilLossPercent *= 0.01
                Else
                    'use ctw
                    NewConsolidation.SoilLossPercent = 0
                End If

            End If
        Next

    End Sub

    '--------------------------------------------------------------
    '                   TBM STIFNESS REDUCTION DGV IMPORT/EXPORT
    '--------------------------------------------------------------
    Private Sub UpdateDGV_Stiffness(ByRef T As TunnelInstance, ByRef D As DataGridView)
        '--[MAT][MODE][REDUCTION][N joints][%]

        '--TUNNEL INSTANCE MUST BE UPDATED ALREADY
        D.Rows.Clear()
        Dim indexer As Integer = -1

        'Remove settings of stages that no longer exist
        Dim sn As Integer = COL_STAGE_S.Items.Count - 1

        For i = T.StiffnessParam.Count - 1 To 0 Step -1
            If T.StiffnessParam(i).MyN > sn Then
                T.StiffnessParam.RemoveAt(i)
            End If
        Next


        For Each setting As TunnelInstanceStageProperties In T.StiffnessParam
            indexer = indexer + 1
            D.Rows.Add()
            D(0, indexer).Value = COL_STAGE_S.Items(setting.MyN)
            D(1, indexer).Value = COL_STIFFMODE.Items(setting.StiffnessAdjustmentMode)
            D(2, indexer).Value = setting.UserStiffnessAdjust
            D(3, indexer).Value = setting.Njoints
            D(4, indexer).Value = setting.StiffnessJointsPercent
        Next

    End Sub
    Private Sub GetDGV_Stiffness(ByRef T As TunnelInstance, ByRef D As DataGridView)
        '--TUNNEL INSTANCE MUST BE UPDATED ALREADY
        T.StiffnessParam.Clear()
        For i = 0 To D.Rows.Count - 1
            If D.Rows(i).IsNewRow = False Then
                'Extract from current DGV
                Dim NewStiffness As New TunnelInstanceStageProperties

                NewStiffness.MyN = COL_STAGE_S.Items.IndexOf(D(0, i).Value)
                ' The mode is stored as its position in COL_STIFFMODE, and UpdateDGV_Stiffness
                ' reads it back by that position. The item order and the mode numbers must
                ' therefore stay in step.
                NewStiffness.StiffnessAdjustmentMode = COL_STIFFMODE.Items.IndexOf(D(1, i).Value)
                NewStiffness.UserStiffnessAdjust = D(2, i).Value
                NewStiffness.Njoints = D(3, i).Value
                NewStiffness.StiffnessJointsPercent = D(4, i).Value

                '--ADD THE ITEM
                T.StiffnessParam.Add(NewStiffness)
            End If
        Next

    End Sub

    '--------------------------------------------------
    '                   RINGS IMPORT/EXPORT
    '--------------------------------------------------
    Private Sub UpdateRingCBX()
        '--MUST GENERATE RINGS FIRST USING CHECKTUNNELINSTANCES!!!
        COL_RING.Items.Clear()
        '--ADD NAMES TO THE FRM
        For Each RING As TunnelRingTemplate In Val.RINGTEMPLATES
            ' Empty names are written back into the template itself, so each template has
            ' non-empty text in the combo.
            If RING.NAME = "" Then RING.NAME = "Ring template"
            COL_RING.Items.Add(RING.NAME)
        Next

    End Sub
    Private Sub UpdateRingDGV(ByRef D As DataGridView, ByRef t As TunnelInstance)

        '--TUNNEL INSTANCE MUST BE UPDATED ALREADY
        D.Rows.Clear()
        Dim indexer As Integer = -1

        For Each Ring As TunnelRing2D In t.Rings
            indexer = indexer + 1
            D.Rows.Add()
            D(0, indexer).Value = COL_RING.Items(Ring.TUNNEL_RING_INDEX)
            D(1, indexer).Value = Ring.THETA_DEG_ROTATE
            D(2, indexer).Value = Ring.JointMomentFactorZ

            '--ADD EDIT BUTTON
            D(3, indexer).Value = "Edit"

        Next
    End Sub
    Private Sub GetRingDGV(ByRef D As DataGridView, ByRef t As TunnelInstance)
        '--TUNNEL INSTANCE MUST BE UPDATED ALREADY
        t.Rings.Clear()
        For i = 0 To D.Rows.Count - 1
            Dim nx As Integer = COL_RING.Items.IndexOf(D(0, i).Value)
            If D.Rows(i).IsNewRow = False AndAlso nx >= 0 Then
                'Extract from current DGV
                Dim NewRingType As New TunnelRing2D
                NewRingType.TUNNEL_RING_INDEX = nx
                NewRingType.THETA_DEG_ROTATE = D(1, i).Value
                NewRingType.JointMomentFactorZ = D(2, i).Value
                ' This assumes COL_RING lists templates in the same order as Val.RINGTEMPLATES, as
                ' UpdateRingCBX builds it. A row whose template is not in the list is not saved.
                NewRingType.TUNNEL_RING_TEMPLATE_TAG = Val.RINGTEMPLATES(NewRingType.TUNNEL_RING_INDEX).TAG
                '--ADD THE ITEM
                t.Rings.Add(NewRingType)
            End If
        Next
    End Sub

    Private Sub DGV_RINGS_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_RINGS.CellContentClick
        '--CHECK IF WE ARE ON EDIT BUTTON
        Dim n As Integer = e.RowIndex
        If e.ColumnIndex = 3 Then
            '--LAUNCH FRM TO SELECT TEMPLATE, ADD OR REMOVE
            'get ring template
            Dim nx As Integer = COL_RING.Items.IndexOf(DGV_RINGS(0, e.RowIndex).Value)
            LaunchTunnelRingFRM(nx)
        End If
    End Sub
    Private Sub LaunchTunnelRingFRM(ByRef n As Integer)

        '--Launch the tunnel ring template, allow for changes
        '--check that element still exists/has changed

        '--List current ring templates in the selected cell
        Dim CURRTAG As New List(Of String)
        ' Tags are recorded per row before the template dialog opens, because the dialog can
        ' reorder or delete templates and shift every index. Rows are later re-linked by tag, not
        ' by position.
        For i = 0 To DGV_RINGS.Rows.Count - 1
            If DGV_RINGS.Rows(i).IsNewRow = False Then
                Dim nx As Integer = COL_RING.Items.IndexOf(DGV_RINGS(0, i).Value)
                If nx >= 0 Then CURRTAG.Add(Val.RINGTEMPLATES(nx).TAG) Else CURRTAG.Add("")
            End If
        Next


        '--IF m = n, we require adding 'ring template' name...
        Dim g As New FRM_TunnelRingTemplate(Val, n)
        If g.GetVals = True Then

            '--Update the tunnel ring manager fields
            UpdateRingCBX()

            Dim RAWTAGS As New List(Of String)
            For Each RING As TunnelRingTemplate In Val.RINGTEMPLATES
                RAWTAGS.Add(RING.TAG)
            Next

            '--RETURN ALL RINGS IN CURRTAG; add row OR replace rings
            For i = DGV_RINGS.Rows.Count - 1 To 0 Step -1
                If DGV_RINGS.Rows(i).IsNewRow = False Then
                    If RAWTAGS.Contains(CURRTAG(i)) = True Then
                        '--the ring exists, find the tag
                        Dim nx As Integer = RAWTAGS.IndexOf(CURRTAG(i))
                        DGV_RINGS(0, i).Value = COL_RING.Items(nx)
                    ElseIf CURRTAG(i) <> "" Then
                        'REMOVE THE ROW
                        DGV_RINGS.Rows.RemoveAt(i)
                    End If

                End If
            Next

        End If
    End Sub
    Private Sub BTN_EDIT_ADD_RING_TEMPLATES_Click(sender As Object, e As EventArgs) Handles BTN_EDIT_ADD_RING_TEMPLATES.Click
        '--Launch the tunnel ring template, allow for changes
        '--check that element still exists/has changed
        '--IF m = n, we require adding 'ring template' name...
        LaunchTunnelRingFRM(0)

    End Sub
    Private Sub DGV_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_RINGS.UserAddedRow
        ' e.Row is the placeholder row shown after the user's entry. The row the user just created
        ' is the one above it. Its defaults are the first template when one exists, rotation 0 and
        ' joint moment factor 0.3.
        Dim nx As Integer = e.Row.Index - 1
        If IsNothing(DGV_RINGS(0, nx).Value) AndAlso COL_RING.Items.Count > 0 Then DGV_RINGS(0, nx).Value = COL_RING.Items(0)
        DGV_RINGS(1, nx).Value = 0
        DGV_RINGS(2, nx).Value = 0.3
        DGV_RINGS(3, nx).Value = "Edit"
    End Sub


    Private Sub BTN_EDIT_TBM_Click(sender As Object, e As EventArgs) Handles BTN_EDIT_TBM.Click
        ' Item 0 is the "Not selected-N/A" entry, so profile index = SelectedIndex - 1. For
        ' example, SelectedIndex 3 gives profile 2, and 0 gives -1 (none).
        Dim n As Integer = CBX_TBM_Profile.SelectedIndex - 1
        Dim TAGname = ""
        If n >= 0 Then
            TAGname = Val.TBMPROFILES(n).TAG
        End If
        Dim g As New FRM_TBMprofiles(Val.TBMPROFILES, n)
        If g.GetVals = True Then
            ' Rebuilding the items clears the selection. The previous profile is then found again
            ' by its tag, because the dialog may have reordered the list. The +1 skips the N/A
            ' entry.
            UpdateTBMselection()
            n = TBMprofile.ReturnIndexFromTag(Val.TBMPROFILES, TAGname)
            CBX_TBM_Profile.SelectedIndex = n + 1
        End If

    End Sub
    Private Sub UpdateTBMselection()
        CBX_TBM_Profile.Items.Clear()
        CBX_TBM_Profile.Items.Add("Not selected-N/A")
        For Each APRO As TBMprofile In Val.TBMPROFILES
            CBX_TBM_Profile.Items.Add(APRO.Name)
        Next
    End Sub
    Private Sub UpdateDGVcrackwidths(ByRef t As TunnelInstance, ByRef D As DataGridView)
        Try
            ' Results are read from TunnelResults(0) of design section nDesignSection. Any failure
            ' is swallowed, so the grid keeps whatever it already showed.
            Dim S1(,) As String = t.GenerateCrackWidthTable(False, Project3D.DesignSections(nDesignSection), t.TunnelResults(0))
            GenerateGridFromStringNoRowHeader(D, S1, True)
            D.Columns(0).Width = 100
        Catch ex As Exception

        End Try

    End Sub

    Private Sub GetGasketDGV(ByRef D As DataGridView, ByRef t As TunnelInstance)
        t.GasketOffsets.Clear()
        For i = 0 To D.Rows.Count - 1
            If D.Rows(i).IsNewRow = False Then
                'Extract from current DGV
                Dim GasketOffset As Double = D(0, i).Value
                t.GasketOffsets.Add(GasketOffset)
            End If
        Next
    End Sub

    Private Sub UpdateGasketDGV(ByRef D As DataGridView, ByRef t As TunnelInstance)
        D.Rows.Clear()
        Dim indexer As Integer = -1

        For Each gasketOffset As double In t.GasketOffsets
            D.Rows.Add()
            indexer = indexer + 1
            D(0, indexer).Value = gasketOffset
        Next
    End Sub


    Private Sub CHK_Override_TrackRotatio_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Override_TrackRotatio.CheckedChanged
        PAN_TRACK_ROT.Visible = CHK_Override_TrackRotatio.Checked
    End Sub

    '--------------------------------------------------------------
    '                       TRAIN TRACKS DGV IMPORT/EXPORT
    '--------------------------------------------------------------
    Private Sub UpdateTrainTrackGrid(ByRef D As DataGridView, ByRef T As List(Of TrainStageHolder))
        '--RAIL TRACKS
        D.Rows.Clear()
        ' An empty train list leaves the grid cleared.
        If T.Count = 0 Then Exit Sub

        '--generate/update the list of the strings class into table properties for GUI update
        For i = 0 To T.Count - 1
            D.Rows.Add()
            UpdateTrainTrackRow(D, T(i).T, i)
            Try
                ' If IsActive has no entry for stage MyN, the lookup throws. The checkbox cell is
                ' then left unset rather than stopping the grid fill.
                If T(i).IsActive(MyN) Then
                    D(5, i).Value = 1
                Else
                    D(5, i).Value = 0
                End If

            Catch ex As Exception

            End Try

        Next

    End Sub
    Private Sub UpdateTrainTrackRow(ByRef D As DataGridView, ByRef T As TrainTracks, ByRef i As Integer)
        '--[offset][checkbox for x is absolute][independent width] [angle][train type][checkbox--use section]
        D(0, i).Value = T.x
        If T.xIsAbsolute Then
            D(1, i).Value = 1
        Else
            D(1, i).Value = 0
        End If
        D(2, i).Value = T.w
        D(3, i).Value = T.F


        ' Matching is by tag first, then by designation name, then the first listed train. When
        ' the project has no train sections, the name cell is left unset.
        Dim TS As TrainSection = TrainSection.GetTrainSectionByTag(T.TrainSectionTag, Project3D.TrainSections)
        If TS IsNot Nothing = True Then
            D(4, i).Value = TS.Name
        Else
            'TRAIN NAME ASSIGNMENT
            If Project3D.TrainSections.Count >= 1 Then
                'TRAIN TAG NOT AVAILABLE, LOOK FOR TRAIN NAME
                Dim TS2 As TrainSection = TrainSection.GetTrainSectionByName(T.TrainDesignation, Project3D.TrainSections)

                If TS2 IsNot Nothing = True Then
                    'FOUND NAME, GET THE INDEX
                    Dim myIndex As Integer = COL_TRAIN_NAME.Items.IndexOf(TS2.Name)
                    'THEN ASSIGN ITEM TO CURRENT INDEX
                    D(4, i).Value = COL_TRAIN_NAME.Items(myIndex).ToString
                Else
                    'TRAIN NAME NOT FOUND: ASSIGN ITS FIRST ENTRY
                    D(4, i).Value = COL_TRAIN_NAME.Items(0)
                End If
            End If
        End If
    End Sub
    Private Sub GetTrainGrid(ByRef D As DataGridView, ByRef T2 As List(Of TrainStageHolder))

        ' n0 is taken before the loop, because T2.Add inside the loop raises T2.Count.
        Dim n0 As Integer = T2.Count - 1

        For i = 0 To D.Rows.Count - 1
            Dim T As New TrainStageHolder
            T.T.x = D(0, i).Value
            T.T.xIsAbsolute = False
            If D(1, i).Value = 1 Then T.T.xIsAbsolute = True

            T.T.w = D(2, i).Value
            T.T.F = D(3, i).Value

            ' The tag is always the first train section's tag. Only the designation comes from the
            ' name column.
            T.T.TrainSectionTag = Project3D.TrainSections(0).TAG
            T.T.TrainDesignation = D(4, i).Value

            ' Rows past the original list length are appended, and rows inside it copy their stage
            ' activity from the train at the same position. This means grid row i must stay
            ' aligned with T2(i).
            If i > n0 Then
                '--NEW TRAIN BEING ADDED
                T2.Add(T)
            Else
                '--UPDATING EXISTING TRAIN
                T.IsActive.AddRange(T2(i).IsActive)
            End If

            ' For a newly added row, T2(i) is the entry just appended. Either way, the slot is
            ' replaced by a clone, so the stored train holds no reference to the loop's holder.
            T2(i) = T.Clone
        Next
    End Sub

    Private Sub BTN_AddTrack_Click(sender As Object, e As EventArgs) Handles BTN_AddTrack.Click
        '--ADD A NEW E80 TRAIN TRACK TO THE TUNNEL INSTANCE
        Dim T As New TrainStageHolder
        T.T = TrainTracks.E80(Project3D.GeneralInfo)
        T.T.xIsAbsolute = False
        '---add stages as required (if not added by default)
        T.ResetStages(nSTDS)
        '---add stages as required (if not added by default)
        If MyN > 0 Then T.IsActive(MyN) = True


        Ttemp.Trains.Add(T)
        DGV.Rows.Add()
        ' Rows.Count - 1 is the row just added only while the grid shows no new-row placeholder.
        ' It must equal the index of the train just appended to Ttemp.Trains.
        Dim n As Integer = DGV.Rows.Count - 1
        UpdateTrainTrackRow(DGV, Ttemp.Trains(n).T, n)
        Try
            If Ttemp.Trains(n).IsActive(MyN) Then
                DGV(5, n).Value = 1
            Else
                DGV(5, n).Value = 0
            End If
        Catch ex As Exception

        End Try

    End Sub


    Private Sub BTN_SET_E80_Click(sender As Object, e As EventArgs) Handles BTN_SET_E80.Click
        '--SET CURRENT TRACK ROW TO E-80
        If DGV.CurrentRow Is Nothing Then Exit Sub
        Dim n As Integer = DGV.CurrentRow.Index
        If n < 0 Then Exit Sub

        Ttemp.Trains(n).T.SetE80(Project3D.GeneralInfo)
        '---add stages as required (if not added by default)
        Ttemp.Trains(n).ResetStages(nSTDS)
        '---add stages as required (if not added by default)
        If MyN > 0 Then Ttemp.Trains(n).IsActive(MyN) = True
        ' The whole grid is rebuilt rather than one row, so the activity column for every row
        ' reflects the reset stages.
        UpdateTrainTrackGrid(DGV, Ttemp.Trains)
    End Sub


    Private Sub BTN_SET_CTA_Normal_Click(sender As Object, e As EventArgs) Handles BTN_CTA_NORMAL.Click
        '--SET CURRENT TRACK ROW TO CTA NORMAL
        If DGV.CurrentRow Is Nothing Then Exit Sub
        Dim n As Integer = DGV.CurrentRow.Index
        If n < 0 Then Exit Sub

        Ttemp.Trains(n).T.SetCTA_Normal(Project3D.GeneralInfo)
        '---add stages as required (if not added by default)
        Ttemp.Trains(n).ResetStages(nSTDS)
        '---add stages as required (if not added by default)
        If MyN > 0 Then Ttemp.Trains(n).IsActive(MyN) = True
        UpdateTrainTrackGrid(DGV, Ttemp.Trains)
    End Sub


    Private Sub BTN_SET_CTA_Crane_Click(sender As Object, e As EventArgs) Handles BTN_CTA_Single_Crane.Click
        '--SET CURRENT TRACK ROW TO CRANE STATION
        If DGV.CurrentRow Is Nothing Then Exit Sub
        Dim n As Integer = DGV.CurrentRow.Index
        If n < 0 Then Exit Sub

        Ttemp.Trains(n).T.SetCTA_Crane(Project3D.GeneralInfo)
        '---add stages as required (if not added by default)
        Ttemp.Trains(n).ResetStages(nSTDS)
        '---add stages as required (if not added by default)
        If MyN > 0 Then Ttemp.Trains(n).IsActive(MyN) = True
        UpdateTrainTrackGrid(DGV, Ttemp.Trains)
    End Sub


    Private Sub BTN_SetStandardSingleTrack_Click(sender As Object, e As EventArgs) Handles BTN_SetStandardSingleTrack.Click

        '--ADD AN INITIAL T ANORMAL T. SEGMENT
        If Ttemp.Trains.Count = 0 Then
            Dim T As New TrainStageHolder
            T.T = TrainTracks.E80(Project3D.GeneralInfo)
            T.T.xIsAbsolute = False
            Ttemp.Trains.Add(T)
            DGV.Rows.Add()
        Else
            '--REMOVE ALL BUT THE FIRST
            For i = Ttemp.Trains.Count - 1 To 1 Step -1
                Ttemp.Trains.RemoveAt(i)
            Next
        End If


        UpdateTrainTrackGrid(DGV, Ttemp.Trains)
    End Sub
    Private Sub BTN_SET_SUBWAY_Click(sender As Object, e As EventArgs) Handles BTN_SetSubwayTrack.Click
        '--SET CURRENT TRACK ROW TO SUBWAY TRACK
        If DGV.CurrentRow Is Nothing Then Exit Sub
        Dim n As Integer = DGV.CurrentRow.Index
        If n < 0 Then Exit Sub

        Ttemp.Trains(n).T.SetSubwayTypical(Project3D.GeneralInfo)
        '---add stages as required (if not added by default)
        Ttemp.Trains(n).ResetStages(nSTDS)
        '---add stages as required (if not added by default)
        If MyN > 0 Then Ttemp.Trains(n).IsActive(MyN) = True

        UpdateTrainTrackGrid(DGV, Ttemp.Trains)
    End Sub


End Class
End Namespace
