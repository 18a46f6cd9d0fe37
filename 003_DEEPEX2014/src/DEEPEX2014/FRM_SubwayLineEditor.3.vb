' Binds a `SubwayAlignment` held in `obj` to this editor's grids, list boxes and combo boxes,
' writing each user edit straight back into `obj`'s lists. Grid and list rows are paired with list
' items by index, so row i of `DGV_XYZ` is `obj.Points(i)`, row i of `DGV_STATIONS` is
' `obj.Stations(i)` and item i of `LST_SEC` is `obj.ConstructionSections(i)`. Each add or delete
' handler changes the list and the control together to keep that pairing. `IsUpdating` and
' `DGV_VER_IsUpdating` are raised while code refills a control, so the change handlers do not
' write back. `WallSecTags` and `TunnelSecTags` grow in step with their combo items, which lets a
' combo index pick the tag stored on a section.
Imports System.ComponentModel
Imports DEEPEX2014.MOD_DEEP
Imports DEEPEX2014.MOD_Ele3D
Imports DEEPEX2014.MOD_SubwayAlignment
Imports DEEPEX2014.MOD_Tunnels
Imports DEEPEX2014.MOD_VerticalProfile
Imports DEEPEX2014.MOD_Walls
Imports Networker.Utils
Imports TriangleNet.Geometry
Imports TriangleNet.IO

Namespace DEEPEX2014

Partial Public Class FRM_SubwayLineEditor
    Inherits Form

#Region "Alignement"
    ''' <summary>
    ''' Runs as a point cell is left and copies the parsed value into the node at the same row index
    ''' right away. A value that `CDbl` cannot convert throws, and the Catch sets `Cancel`, which
    ''' keeps the user in the cell. The Shape column stores the item's position in `COL_SHAPE`, so
    ''' text that matches no item stores -1 and does not throw.
    ''' </summary>
    Private Sub DGV_XYZ_CellMove(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV_XYZ.CellValidating

        ' Refills done by code must not write back into the nodes, and the new-row placeholder has
        ' no node behind it, so both cases are skipped.
        If IsUpdating Then Exit Sub
        If DGV_XYZ.Rows(e.RowIndex).IsNewRow Then Exit Sub

        Dim c As Integer = e.ColumnIndex
        Dim r As Integer = e.RowIndex
        Try
            Select Case e.ColumnIndex
                Case 0 'X'
                    Dim val As Double = CDbl(e.FormattedValue)
                    obj.Points(r).Point.X = val
                Case 1 'Y'
                    Dim val As Double = CDbl(e.FormattedValue)
                    obj.Points(r).Point.Y = val
                Case 2 'Z'
                    Dim val As Double = CDbl(e.FormattedValue)
                    obj.Points(r).Point.Z = val
                Case 3
                    obj.Points(r).Shape = COL_SHAPE.Items.IndexOf(e.FormattedValue)
                Case 4 'Station'
                    Dim val As Double = CDbl(e.FormattedValue)
                    obj.Points(r).StationX = val
                Case 5 'Ground EL'
                    Dim val As Double = CDbl(e.FormattedValue)
                    obj.Points(r).GroundEL = val
            End Select

            e.Cancel = False
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub
    ''' <summary>
    ''' The dialog opens on the button's current color, so closing it without picking a new one
    ''' writes that same color back. The button color and `obj.MyColor` are always set together.
    ''' </summary>
    Private Sub BTNColor_Click(sender As Object, e As EventArgs) Handles BTNColor.Click
        Dim C As New ColorDialog
        C.AnyColor = True
        C.FullOpen = True
        C.AllowFullOpen = True
        C.ShowHelp = True
        C.Color = Me.BTNColor.BackColor
        C.ShowDialog()
        Me.BTNColor.BackColor = C.Color
        obj.MyColor = Me.BTNColor.BackColor
    End Sub

    Private Sub BTN_SetStations_Click(sender As Object, e As EventArgs) Handles BTN_SetStations.Click
        '
        '   compose the alignment based on the stations...
        '
        obj.SetStationXatPoints()
        Me.UpdateStationPosCol(obj)
    End Sub

    ''' <summary>
    ''' Station values are refreshed first because the elevations are worked out from them.
    ''' Afterwards only the Z column is redrawn, one row per node in list order.
    ''' </summary>
    Private Sub BTN_RecalcEL_Click(sender As Object, e As EventArgs) Handles BTN_RecalcEL.Click

        obj.SetStationXatPoints()
        Me.UpdateStationPosCol(obj)
        '
        '   compose the alignment elevations on the stations...
        '
        obj.SetElevationsFromStations()
        '
        '   Update Grid
        '
        Dim ri As Integer = -1
        For Each N In obj.Points
            ri += 1
            DGV_XYZ.Item(2, ri).Value = N.Point.Z
        Next
    End Sub

    ''' <summary>
    ''' Writes each node's `StationX` into column 4, one row per node in list order. This assumes
    ''' the grid already has one row for every node.
    ''' </summary>
    Private Sub UpdateStationPosCol(ByRef o As SubwayAlignment)

        Dim ri As Integer = -1
        For Each N In obj.Points
            ri += 1
            DGV_XYZ.Item(4, ri).Value = N.StationX
        Next
    End Sub

    ''' <summary>
    ''' Takes ground elevations for all nodes from the project topography, then shows them in the
    ''' Ground EL column.
    ''' </summary>
    Private Sub BTN_RESET_GROUND_EL_Click(sender As Object, e As EventArgs) Handles BTN_RESET_GROUND_EL.Click
        Dim ri As Integer = -1
        Project3D_Deep.SetTopoElevationsOnAlignmentNodeList(obj.Points, Project3D)
        For Each n In obj.Points
            ri += 1
            DGV_XYZ.Item(5, ri).Value = n.GroundEL
        Next
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Sets each node's elevation a fixed depth below its own ground level. For example, GroundEL
    ''' 102.5 with depth 15 gives Z 87.5. Depth text that is not a number makes `CDbl` throw, and
    ''' nothing here catches it.
    ''' </summary>
    Private Sub BTN_SET_ELS_Click(sender As Object, e As EventArgs) Handles BTN_SET_ELS.Click

        Dim D As Double = CDbl(TXT_Depth.Text) 'DEPTH
        Dim ri As Integer = -1
        For Each N In obj.Points
            ri += 1
            N.Point.Z = N.GroundEL - D
            DGV_XYZ.Item(2, ri).Value = N.Point.Z
        Next

    End Sub

    ''' <summary>
    ''' The grid has already added its row when this fires. Adding a fresh node at the end of the
    ''' list keeps row i paired with `Points(i)`, and `UpdateXYZRow` then fills that row from the
    ''' node's defaults.
    ''' </summary>
    Private Sub DGV_XYZ_UserAddingRow(sender As Object, e As EventArgs) Handles DGV_XYZ.UserAddedRow
        If IsUpdating Then Exit Sub

        Dim N As New AlignmentNode
        obj.Points.Add(N)
        Dim i As Integer = obj.Points.Count - 1
        UpdateXYZRow(N, i, DGV_XYZ)
    End Sub
    ''' <summary>
    ''' Fires before the grid removes the row, so `i` still names the node to drop. Station values
    ''' are worked out again because they follow from the points that remain.
    ''' </summary>
    Private Sub DGV_XYZ_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_XYZ.UserDeletingRow
        If IsUpdating Then Exit Sub
        Dim i = e.Row.Index
        If i < 0 Then Exit Sub
        If DGV_XYZ.Rows(i).IsNewRow Then Exit Sub
        obj.Points.RemoveAt(i)
        obj.SetStationXatPoints()
    End Sub

    ''' <summary>
    ''' Slope is typed as a percent and turned into a ratio, so 2 becomes 0.02.
    ''' </summary>
    Private Sub BTN_SET_FROM_START_SLOPE_Click(sender As Object, e As EventArgs) Handles BTN_SET_FROM_START_SLOPE.Click
        '
        '   compose the Elevations from start of section based on depth of the sections and the start level
        '
        Dim D As Double = CDbl(TXT_Depth.Text) 'DEPTH
        Dim S As Double = CDbl(TXT_SLOPE.Text) 'SLOPE from starting point
        S *= 0.01
        '
        '   Update Grid
        '
        Dim ri As Integer = -1
        ' Each elevation starts from the first node's ground level minus the depth and rises by
        ' slope times station. For example, ground 100, depth 20 and 2% at station 500 give 100 -
        ' 20 + 0.02*500 = 90. With no points the loop does not run, so `Points(0)` is never read.
        For Each N In obj.Points
            ri += 1
            N.Point.Z = obj.Points(0).GroundEL - D + S * N.StationX
            DGV_XYZ.Item(2, ri).Value = N.Point.Z
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the station grid from nothing, with one row per station in list order. The grid's
    ''' row indices then match `o.Stations`.
    ''' </summary>
    Private Sub UpdateStationGrid(ByRef d As DataGridView, ByRef o As SubwayAlignment)
        d.Rows.Clear()
        Dim ri As Integer = -1
        For Each N In o.Stations
            ri += 1
            d.Rows.Add()
            UpdateStationRow(d, ri, N)
        Next
    End Sub
    Private Sub UpdateStationRow(ByRef d As DataGridView, ByRef i As Integer, ByRef o As StationTemplate)
        With o
            d.Item(0, i).Value = .Name
            d.Item(1, i).Value = .StationLengthPosition
            d.Item(2, i).Value = .PointOfRef.X
            d.Item(3, i).Value = .PointOfRef.Y
            d.Item(4, i).Value = .PointOfRef.Z
            ' The construction type is kept as an index into `COL_ST_TYPE`, and the cell shows the
            ' item at that index.
            d.Item(5, i).Value = COL_ST_TYPE.Items(.CONSTRUCTION_TYPE)
            d.Item(6, i).Value = .Depth
            d.Item(7, i).Value = .EL_BASE

        End With
    End Sub

    ''' <summary>
    ''' A new station takes its reference point from a clone of the first alignment node, when there
    ''' is one.
    ''' </summary>
    Private Sub DGV_STATION_UserAddingRow(sender As Object, e As EventArgs) Handles DGV_STATIONS.UserAddedRow

        Dim N As New StationTemplate
        If obj.Points.Count > 0 Then
            N.PointOfRef = obj.Points(0).Point.Clone
        End If

        ' `+` binds tighter than `&`, so the count plus one is worked out before joining. With two
        ' stations already present the name is "ST. 3".
        N.Name = "ST. " & obj.Stations.Count + 1

        obj.Stations.Add(N)
        Dim i As Integer = obj.Stations.Count - 1
        UpdateStationRow(DGV_STATIONS, i, N)
    End Sub

    ''' <summary>
    ''' Copies a validated station cell into the station at the same row index. Text that is not a
    ''' number makes `CDbl` throw, and the cell is then kept in edit. An unknown construction type
    ''' stores -1.
    ''' </summary>
    Private Sub DGV_STATION_CellMove(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV_STATIONS.CellValidating
        If DGV_STATIONS.Rows(e.RowIndex).IsNewRow Then Exit Sub

        Try

            Dim c As Integer = e.ColumnIndex
            Dim r As Integer = e.RowIndex

            Select Case e.ColumnIndex
                Case 0 'Name
                    obj.Stations(r).Name = e.FormattedValue
                Case 1 'Station position
                    Dim v = CDbl(e.FormattedValue)
                    obj.Stations(r).StationLengthPosition = v
                Case 2 'X'
                    Dim v = CDbl(e.FormattedValue)
                    obj.Stations(r).PointOfRef.X = v
                Case 3 'Y'
                    Dim v = CDbl(e.FormattedValue)
                    obj.Stations(r).PointOfRef.Y = v
                Case 4 'Z'
                    Dim v = CDbl(e.FormattedValue)
                    obj.Stations(r).PointOfRef.Z = v
                Case 5 'Construction type
                    obj.Stations(r).CONSTRUCTION_TYPE = COL_ST_TYPE.Items.IndexOf(e.FormattedValue)
                Case 6 'Depth
                    Dim v = CDbl(e.FormattedValue)
                    obj.Stations(r).Depth = v
                Case 7 'EL BASE
                    Dim v = CDbl(e.FormattedValue)
                    obj.Stations(r).EL_BASE = v
            End Select
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub
    ''' <summary>
    ''' Removes the station paired with the row before the grid removes the row itself. The
    ''' placeholder row is skipped.
    ''' </summary>
    Private Sub DGV_STATIONS_USER_DELETING_ROW(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_STATIONS.UserDeletingRow
        Dim i = e.Row.Index
        If i < 0 Then Exit Sub
        If DGV_STATIONS.Rows(i).IsNewRow Then Exit Sub
        Try
            obj.Stations.RemoveAt(i)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Asks the alignment to insert a node at the typed station, and negative positions are
    ''' ignored. The grid is refilled only when the insert reports success. `IsUpdating` is raised
    ''' during the refill so the grid's events leave the nodes alone.
    ''' </summary>
    Private Sub BTN_InsertPT_AtST_Click(sender As Object, e As EventArgs) Handles BTN_InsertPT_AtST.Click
        Try
            Dim Lpos As Double = CDbl(TXT_ST_INS.Text)
            If Lpos >= 0 Then
                If obj.InsertNodeAtStationX(Lpos) Then
                    IsUpdating = True
                    UpdateXYZ(DGV_XYZ, obj)
                End If
            End If
        Catch ex As Exception

        End Try
        ' This sits outside the Try, so the flag is cleared even when parsing or the insert
        ' throws.
        IsUpdating = False
    End Sub

#End Region

#Region "Sections"

    ''' <summary>
    ''' Each list item is a section's quick description, in the same order as the sections list, so
    ''' a list index is a section index.
    ''' </summary>
    Private Sub UpdateSectionLstBox(ByRef L As ListBox, ByRef o As List(Of SubwayConstructionSection))
        L.Items.Clear()
        For Each N In o
            L.Items.Add(N.GetQuickDescription)
        Next
    End Sub

    ''' <summary>
    ''' The station-limits group is shown only for choice 1, and every other choice hides it.
    ''' </summary>
    Private Sub CBX_SEC_STATION_DED_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SEC_STATION_DED.SelectedIndexChanged
        Select Case CBX_SEC_STATION_DED.SelectedIndex
            Case 1
            Case Else
                GRB_SEC_STATIONS.Visible = False
                Exit Sub
        End Select
        GRB_SEC_STATIONS.Visible = True
    End Sub

    Private Sub LST_SEC_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_SEC.SelectedIndexChanged
        If LST_SEC.SelectedIndex >= 0 Then
            GRB_SEC_OPTS.Enabled = True
            UpdateConstructionSecsOpts(obj.ConstructionSections(LST_SEC.SelectedIndex))
        Else
            GRB_SEC_OPTS.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Loads the chosen section into the option controls. A tag missing from the tag lists gives -1
    ''' from `IndexOf`, and `Math.Max` turns that into 0, which is the "Not defined" entry.
    ''' </summary>
    Private Sub UpdateConstructionSecsOpts(ByRef o As SubwayConstructionSection)

        With o
            Me.TXT_SEC_NAME.Text = .NAME
            Me.TXT_SEC_STATION1.Text = .STATION1
            Me.TXT_SEC_STATION2.Text = .STATION2
            Me.TXT_ClearanceTunnels.Text = .ClearananceDoubleTunnels
            Me.CBX_SEC_STATION_DED.SelectedIndex = .STATION_DEF
            Me.CBX_SEC_TYPE.SelectedIndex = .TYPE               'Σαν κατασκευή ή διπλό τούνελ ή decline
            Me.CBX_WallSection.SelectedIndex = Math.Max(WallSecTags.IndexOf(.WALL_SECTION_TAG), 0)
            Me.CBX_TUNNEL_SEC.SelectedIndex = Math.Max(TunnelSecTags.IndexOf(.TUNNEL_SECTION_TAG), 0)
            Me.CBX_SEC_SOE_SUPPORT_TYPE.SelectedIndex = .SOE_SUPPORT_TYPE


        End With
    End Sub

    ''' <summary>
    ''' Every flag starts False, so each section type shows only the panels it sets. For example,
    ''' type 1 shows the tunnel and clearance panels, and type 4 shows none of them.
    ''' </summary>
    Private Sub CBX_SEC_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SEC_TYPE.SelectedIndexChanged
        '
        '   Seco Type needs different parameters upon selection:
        '   If double tunnel: dist between tunnels
        '   if embankment: Wall section
        Dim Tunnels As Boolean
        Dim walls As Boolean
        Dim Dist As Boolean
        Dim SOE_TYPE As Boolean
        Select Case CBX_SEC_TYPE.SelectedIndex
            Case 0 'single tunnel'
                Tunnels = True
            Case 1 'double tunnels
                Tunnels = True
                Dist = True
            Case 2 'Embankment'
                walls = True 'Show Embankment surfaces to be selected...
                SOE_TYPE = True
            Case 3 'DECLINE
                SOE_TYPE = True
                SOE_TYPE = True

            Case 4 'Excavtion

        End Select
        Me.PAN_TUNNEL_CLEAR.Visible = Dist
        Me.PAN_TUNNEL_SEC.Visible = Tunnels
        Me.PAN_WALL_SEC.Visible = walls
        Me.PAN_SEC_SUPP_TYPE.Visible = SOE_TYPE

    End Sub

    ''' <summary>
    ''' Stores the name on the selected section and redraws its list text so the list matches. With
    ''' no section selected nothing is stored.
    ''' </summary>
    Private Sub TXT_SEC_NameVAL_Validated(sender As Object, e As EventArgs) Handles TXT_SEC_NAME.Validated
        ErrorProvider1.SetError(sender, "")
        If LST_SEC.SelectedIndex < 0 Then Exit Sub
        Try
            Dim i = LST_SEC.SelectedIndex
            Dim v As String
            If TXT_SEC_NAME.Text <> "" Then
                v = TXT_SEC_NAME.Text
                obj.ConstructionSections(i).NAME = v
            Else
                obj.ConstructionSections(i).NAME = ""
            End If
            '
            LST_SEC.Items(i) = obj.ConstructionSections(i).GetQuickDescription
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only checks that the text parses as a number and stores nothing. The matching Validated
    ''' handlers, which run only after this passes, do the storing.
    ''' </summary>
    Private Sub TXT_SEC_STATION1_Validating(sender As Object, e As CancelEventArgs) Handles TXT_SEC_STATION1.Validating, TXT_SEC_STATION2.Validating
        Try
            Dim v = CDbl(sender.Text)
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub
    ''' <summary>
    ''' Clearance must be a number of zero or more. Anything else keeps focus in the box.
    ''' </summary>
    Private Sub TXT_SEC_TUNNEL_CLEAR_Validating(sender As Object, e As CancelEventArgs) Handles TXT_ClearanceTunnels.Validating
        Try
            Dim v = CDbl(sender.Text)
            If v < 0 Then e.Cancel = True
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub
    ''' <summary>
    ''' With no section selected the index is -1. The resulting exception is swallowed, so nothing
    ''' is stored.
    ''' </summary>
    Private Sub TXT_SEC_STATION1_validated(sender As Object, e As EventArgs) Handles TXT_SEC_STATION1.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim i = LST_SEC.SelectedIndex
            obj.ConstructionSections(i).STATION1 = CDbl(sender.Text)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_SEC_STATION2_validated(sender As Object, e As EventArgs) Handles TXT_SEC_STATION2.Validated

        ErrorProvider1.SetError(sender, "")
        Try
            Dim i = LST_SEC.SelectedIndex
            obj.ConstructionSections(i).STATION2 = CDbl(sender.Text)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_TUNNEL_CLEAR_validated(sender As Object, e As EventArgs) Handles TXT_ClearanceTunnels.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim i = LST_SEC.SelectedIndex
            obj.ConstructionSections(i).ClearananceDoubleTunnels = CDbl(sender.Text)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' `SelectionChangeCommitted` fires for user picks only, not when code sets `SelectedIndex`, so
    ''' loading a section with `UpdateConstructionSecsOpts` does not write back into it.
    ''' </summary>
    Private Sub CBX_SEC_STATION_DED_ValueChanged(sender As Object, e As EventArgs) Handles CBX_SEC_STATION_DED.SelectionChangeCommitted
        If IsUpdating Then Exit Sub
        Try
            Dim i = LST_SEC.SelectedIndex
            obj.ConstructionSections(i).STATION_DEF = CBX_SEC_STATION_DED.SelectedIndex
            LST_SEC.Items(i) = obj.ConstructionSections(i).GetQuickDescription
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CBX_SEC_TYPE_ValueChanged(sender As Object, e As EventArgs) Handles CBX_SEC_TYPE.SelectionChangeCommitted
        If IsUpdating Then Exit Sub
        Try
            Dim i = LST_SEC.SelectedIndex
            obj.ConstructionSections(i).TYPE = CBX_SEC_TYPE.SelectedIndex
            LST_SEC.Items(i) = obj.ConstructionSections(i).GetQuickDescription
        Catch ex As Exception

        End Try

    End Sub
    Private Sub CBX_SEC_SOE_SUPPORT_TYPE_ValueChanged(sender As Object, e As EventArgs) Handles CBX_SEC_SOE_SUPPORT_TYPE.SelectionChangeCommitted
        If IsUpdating Then Exit Sub
        Try
            Dim i = LST_SEC.SelectedIndex
            obj.ConstructionSections(i).SOE_SUPPORT_TYPE = CBX_SEC_SOE_SUPPORT_TYPE.SelectedIndex
            LST_SEC.Items(i) = obj.ConstructionSections(i).GetQuickDescription
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "SectionsOpts"
    ''' <summary>
    ''' Must run before a section is loaded, because `UpdateConstructionSecsOpts` finds combo
    ''' indices by looking tags up in the lists filled here.
    ''' </summary>
    Private Sub UpdateConstructSecGeneral()

        Call UpdateWallSecsCBX(Me.CBX_WallSection)
        Call UpdateTunnelSecsCBX(Me.CBX_TUNNEL_SEC)
    End Sub

    ''' <summary>
    ''' Adds "Not defined" with an empty tag, then one item and tag per wall section. Combo index i
    ''' therefore pairs with tag index i, as long as the tag list starts empty.
    ''' </summary>
    Private Sub UpdateWallSecsCBX(ByRef C As ComboBox)
        C.Items.Clear()
        C.Items.Add("Not defined")
        WallSecTags.Add("")
        For Each wall In Project3D.WallSections
            WallSecTags.Add(wall.Tag)
            C.Items.Add(wall.Name)
        Next

    End Sub
    Private Sub UpdateTunnelSecsCBX(ByRef C As ComboBox)
        C.Items.Clear()
        C.Items.Add("Not defined")
        TunnelSecTags.Add("")
        ' Creates the tunnel section list when it is missing. When it is empty, a default section
        ' built from the project's general info is added, so at least one real tunnel section can
        ' be picked.
        If Project3D.TunnelSections Is Nothing Then Project3D.TunnelSections = New List(Of TunnelSection)
        If Project3D.TunnelSections.Count = 0 Then    'No tunnel sections defined
            Dim T As New TunnelSection(True)
            T.SetDefault(Project3D.GeneralInfo)
            Project3D.TunnelSections.Add(T)
        End If
        For Each Tunnel In Project3D.TunnelSections
            TunnelSecTags.Add(Tunnel.Tag)
            C.Items.Add(Tunnel.Name)
        Next

    End Sub

    Private Sub CBX_TUNNEL_SEC_ValueChanged(sender As Object, e As EventArgs) Handles CBX_TUNNEL_SEC.SelectionChangeCommitted
        If IsUpdating Then Exit Sub
        Try
            Dim i = LST_SEC.SelectedIndex
            ' Maps the chosen combo position to its tag. Position 0 stores the empty tag that goes
            ' with "Not defined".
            obj.ConstructionSections(i).TUNNEL_SECTION_TAG = TunnelSecTags.Item(CBX_TUNNEL_SEC.SelectedIndex)
            LST_SEC.Items(i) = obj.ConstructionSections(i).GetQuickDescription
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CBX_WALL_SEC_ValueChanged(sender As Object, e As EventArgs) Handles CBX_WallSection.SelectionChangeCommitted
        If IsUpdating Then Exit Sub
        Try
            Dim i = LST_SEC.SelectedIndex
            obj.ConstructionSections(i).WALL_SECTION_TAG = WallSecTags.Item(CBX_WallSection.SelectedIndex)
            LST_SEC.Items(i) = obj.ConstructionSections(i).GetQuickDescription
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The name uses the count before the add, so with three sections the new one is "SEC4". The
    ''' list item is added together with the section to keep indices paired.
    ''' </summary>
    Private Sub BTNNew_Click(sender As Object, e As EventArgs) Handles BTNNew.Click

        Dim N As New SubwayConstructionSection
        N.NAME = "SEC" & obj.ConstructionSections.Count + 1
        obj.ConstructionSections.Add(N)
        LST_SEC.Items.Add(N.GetQuickDescription)
        LST_SEC.Enabled = True

    End Sub

    ''' <summary>
    ''' The list item and the section at the same index are removed together. When the list ends up
    ''' empty, or nothing is selected, the list is disabled.
    ''' </summary>
    Private Sub BTNdelete_Click(sender As Object, e As EventArgs) Handles BTNdelete.Click
        Dim i = LST_SEC.SelectedIndex
        If i < 0 Then
            LST_SEC.Enabled = False
        Else
            Try
                LST_SEC.Items.RemoveAt(i)
                obj.ConstructionSections.RemoveAt(i)
            Catch ex As Exception

            End Try
            If LST_SEC.Items.Count = 0 Then
                LST_SEC.Enabled = False
            End If
        End If


    End Sub
#End Region

#Region "StationsDef"
    ''' <summary>
    ''' For each station, finds the alignment elevation where its reference point projects onto the
    ''' line. That elevation becomes the station's Z, and the base level is set that far down minus
    ''' the offset, both rounded to three decimals. For example, 45.12345 with offset 12 gives Z
    ''' 45.123 and base 33.123. Only the base column is redrawn.
    ''' </summary>
    Private Sub BTN_SET_ST_EL_DEPTHOFF_Click(sender As Object, e As EventArgs) Handles BTN_SET_ST_EL_DEPTHOFF.Click
        If obj.Stations.Count = 0 Then Exit Sub
        Dim ri As Integer = -1
        Dim D As Double = CDbl(TXT_ST_OFFSET_DEPTH.Text)
        For Each N In obj.Stations
            ' The returned value is an elevation, not a station position.
            Dim X = obj.GetElevationAtStationX_ProjectionNode(N.PointOfRef)
            N.PointOfRef.Z = Math.Round(X, 3)
            N.EL_BASE = Math.Round(X - D, 3)
            ri += 1

            DGV_STATIONS.Item(7, ri).Value = N.EL_BASE
        Next
    End Sub
#End Region

#Region "VerticalProfiles"
    ''' <summary>
    ''' Lists the profiles in order, so a list index is a profile index. The profile group and
    ''' delete button are enabled only when at least one profile exists.
    ''' </summary>
    Private Sub UpdateVerticalProfileLst(ByRef L As ListBox, ByRef u As SubwayAlignment)
        '
        'Creates a list box with verticical profiles names or numbers
        '
        L.Items.Clear()
        '
        Dim ri As Integer = -1
        For Each V In u.VerticalProfiles
            ri += 1
            ' An unnamed profile is given its position as its name, so the third unnamed profile
            ' becomes "2".
            If V.Name = Nothing Then V.Name = ri
            L.Items.Add(V.Name)
        Next
        If L.Items.Count > 0 Then
            Me.GRB_VER.Enabled = True
            Me.BTN_VER_DEL.Enabled = True
        Else
            Me.GRB_VER.Enabled = False
            Me.BTN_VER_DEL.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Clears the grid and adds one row per segment, in segment order.
    ''' </summary>
    Private Sub UpdateVerticalProfGrid(ByRef o As VerticalAlignmentCollection, ByRef d As DataGridView)
        d.Rows.Clear()
        Dim ri As Integer = -1
        For Each seg In o.Segment
            ri += 1
            d.Rows.Add()
            UpdateVerticalProfRow(seg, d, ri)
        Next
    End Sub

    ''' <summary>
    ''' Nothing happens while the list is disabled. Otherwise the grid is refilled for the selected
    ''' profile with `DGV_VER_IsUpdating` raised, so the grid's own handlers ignore the refill.
    ''' </summary>
    Private Sub LST_VER_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_VER.SelectedIndexChanged
        '
        '   show the selected vertical profile
        '
        If LST_VER.Enabled = False Then Exit Sub
        If LST_VER.SelectedIndex >= 0 Then
            '
            Me.GRB_VER.Enabled = True
            Me.BTN_VER_DEL.Enabled = True
            '
            DGV_VER_IsUpdating = True
            UpdateVerticalProfGrid(obj.VerticalProfiles(LST_VER.SelectedIndex), DGV_VER)
            DGV_VER_IsUpdating = False
        Else
            Me.GRB_VER.Enabled = False
            Me.BTN_VER_DEL.Enabled = False
        End If
    End Sub

#End Region


End Class

End Namespace
