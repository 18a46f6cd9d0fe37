' Event handlers for a partial form that edits the line held in obj. They mainly cover its
' vertical profiles, plus stations, a subway operational list, hydrofracture settings, utility
' sections and an HDD profile wizard. LST_VER holds one entry per profile in obj.VerticalProfiles,
' index for index, and DGV_VER shows the selected profile's segments, one row per segment in the
' same order. Handlers that fill the grid from code set DGV_VER_IsUpdating first, so
' DGV_VER_CellValidated skips its write-back. In both utility-section combo lists, entry 0 is a
' placeholder, so entry k maps to UtilitySections(k - 1).
Imports GeometryLibNet.GeometryVB

Namespace DEEPEX2014
Partial Public Class FRM_SubwayLineEditor
    Inherits System.Windows.Forms.Form



#Region "VERTICAL PROFILES"
    ''' <summary>
    ''' Adds a profile named by its 1-based position. When it is the first profile, it is seeded
    ''' with one segment running from the first point of the line to the last. Any exception is
    ''' swallowed, and a profile that fails before the collection add is added to neither obj nor
    ''' LST_VER.
    ''' </summary>
    Private Sub BTN_VER_NEW_Click(sender As Object, e As EventArgs) Handles BTN_VER_NEW.Click
        Dim P As New VerticalAlignmentCollection
        P.Name = CStr(obj.VerticalProfiles.Count + 1)
        Try
            If obj.VerticalProfiles.Count = 0 Then
                Dim b As New VerticalAlignmentLine
                b.PT1.STATION = 0.0
                b.PT1.POS.Z = obj.Points(0).Point.Z
                ' Station values along the points are recomputed so the last point's StationX is
                ' current before it is read.
                obj.SetStationXatPoints()
                If obj.Points.Count > 0 Then
                    b.PT2.STATION = obj.Points(obj.Points.Count - 1).StationX
                    b.PT2.POS.Z = obj.Points(obj.Points.Count - 1).Point.Z
                    ' Grade in percent over the seed segment: Z going from 10 to 5 over stations 0
                    ' to 500 gives 100 * (5 - 10) / 500 = -1.
                    b.SLOPE_PERCENT = 100.0 * (b.PT2.POS.Z - b.PT1.POS.Z) / (b.PT2.STATION - b.PT1.STATION)
                    P.Segment.Add(b)
                    ' Once the profile has a segment, the numeric name is replaced by the name
                    ' GetNamePos builds.
                    P.Name = P.GetNamePos
                End If
            End If
            obj.VerticalProfiles.Add(P)
            LST_VER.Items.Add(P.Name)
            ' The new profile is the last entry in both the list and the collection, so this
            ' selects it.
            LST_VER.SelectedIndex = obj.VerticalProfiles.Count - 1
        Catch ex As Exception
            P.Name = P.Name
        End Try
    End Sub

    ''' <summary>
    ''' Removes the same index from obj.VerticalProfiles and LST_VER to keep them aligned, then
    ''' selects the previous entry. Deleting index 2 selects 1; deleting index 0 selects the new
    ''' index 0. With no profiles left, the editor group is disabled and the grid is cleared.
    ''' </summary>
    Private Sub BTN_VER_DEL_Click(sender As Object, e As EventArgs) Handles BTN_VER_DEL.Click
        If LST_VER.SelectedIndex < 0 Then Exit Sub
        Me.DGV_VER_IsUpdating = True
        Dim i As Integer = LST_VER.SelectedIndex
        obj.VerticalProfiles.RemoveAt(i)
        LST_VER.SuspendLayout()
        LST_VER.Items.RemoveAt(i)
        LST_VER.ResumeLayout()
        If obj.VerticalProfiles.Count > 0 Then
            i -= 1
            i = Math.Max(i, 0)
            LST_VER.SelectedIndex = i
        Else
            GRB_VER.Enabled = False
            BTN_VER_DEL.Enabled = False
            DGV_VER_IsUpdating = True
            DGV_VER.Rows.Clear()
        End If
        DGV_VER_IsUpdating = False
    End Sub

    ''' <summary>
    ''' Writes one segment into grid row i. Combo columns show the item at the segment's stored
    ''' index. Column 2 shows depth when TYPE_Z is 1 and elevation when it is 0; any other TYPE_Z
    ''' leaves that cell unchanged. Column 3 holds 1 or 0 for the connected flag.
    ''' </summary>
    Private Sub UpdateVerticalProfRow(ByRef o As VerticalAlignmentLine, ByRef D As DataGridView, ByRef i As Integer)
        D.Item(0, i).Value = o.PT1.STATION
        D.Item(1, i).Value = Me.COL_VER_TYPE.Items(o.TYPE_Z)
        Select Case o.TYPE_Z
            Case 1
                D.Item(2, i).Value = o.PT1.Depth
            Case 0
                D.Item(2, i).Value = o.PT1.POS.Z
        End Select

        If o.StartIsConnectedToPrevious = True Then
            D.Item(3, i).Value = 1
        Else
            D.Item(3, i).Value = 0
        End If
        D.Item(4, i).Value = o.PT2.STATION
        D.Item(5, i).Value = COL_VER_END_PT.Items(o.END_PT_DEFINITION)
        D.Item(6, i).Value = o.PT2.POS.Z
        D.Item(7, i).Value = o.SLOPE_PERCENT
        D.Item(8, i).Value = Me.COL_GENTYPE.Items(o.TYPE_GENERAL)
        D.Item(9, i).Value = o.Radius
    End Sub


    ''' <summary>
    ''' Runs on CellValidating and writes the typed value into the segment with the same index as
    ''' the row. A failed conversion or an out-of-range index cancels validation, which keeps the
    ''' cell in edit and leaves the model unchanged. LST_VER is disabled meanwhile, so the profile
    ''' cannot be switched mid-write.
    ''' </summary>
    Private Sub DGV_VER_CellValidated(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV_VER.CellValidating
        If DGV_VER_IsUpdating = True Then Exit Sub
        If DGV_VER.Rows(e.RowIndex).IsNewRow = True Then Exit Sub
        LST_VER.Enabled = False
        Try
            Dim indexVersion As Integer = LST_VER.SelectedIndex
            Dim indexColumn As Integer = e.ColumnIndex
            Dim indexRow As Integer = e.RowIndex
            Dim segment As VerticalAlignmentLine = obj.VerticalProfiles(indexVersion).Segment(indexRow)
            Select Case e.ColumnIndex
                Case 0
                    Dim n1 As Double = CDbl(e.FormattedValue)
                    segment.PT1.STATION = n1
                    obj.VerticalProfiles(indexVersion).Name = obj.VerticalProfiles(indexVersion).GetNamePos
                    LST_VER.Items(indexVersion) = obj.VerticalProfiles(indexVersion).Name
                Case 1
                    ' IndexOf gives -1 when the text is not one of the column's items.
                    segment.TYPE_Z = COL_VER_TYPE.Items.IndexOf(e.FormattedValue)
                Case 2
                    Dim n2 As Double = CDbl(e.FormattedValue)
                    ' Column 2 is interpreted by the segment's current TYPE_Z, so a type change
                    ' must be validated before the value it governs.
                    Select Case segment.TYPE_Z
                        Case 1
                            segment.PT1.Depth = n2
                        Case 0
                            segment.PT1.POS.Z = n2
                    End Select
                Case 3
                    Dim b3 As Boolean = CBool(e.FormattedValue)
                    segment.StartIsConnectedToPrevious = b3
                    ' Refreshes the list entry from the profile's current name.
                    LST_VER.Items(indexVersion) = obj.VerticalProfiles(indexVersion).Name
                Case 4
                    Dim n4 As Double = CDbl(e.FormattedValue)
                    segment.PT2.STATION = n4
                    obj.VerticalProfiles(indexVersion).Name = obj.VerticalProfiles(indexVersion).GetNamePos
                Case 5
                    segment.END_PT_DEFINITION = COL_VER_END_PT.Items.IndexOf(e.FormattedValue)
                Case 6
                    Dim n6 As Double = CDbl(e.FormattedValue)
                    segment.PT2.POS.Z = n6
                Case 7
                    Dim n7 As Double = CDbl(e.FormattedValue)
                    segment.SLOPE_PERCENT = n7
                Case 8
                    segment.TYPE_GENERAL = COL_GENTYPE.Items.IndexOf(e.FormattedValue)
                Case 9
                    segment.Radius = CDbl(e.FormattedValue)
            End Select
            e.Cancel = False
        Catch ex As Exception
            e.Cancel = True

        End Try
        LST_VER.Enabled = True

    End Sub

    Private Sub DGV_VER_UserAddedRow(sender As Object, e As EventArgs) Handles DGV_VER.UserAddedRow

    End Sub

    ''' <summary>
    ''' Removes the segment at the deleted row's index. The grid then removes the row itself, which
    ''' keeps rows and segments aligned.
    ''' </summary>
    Private Sub DGV_Ver_USerDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_VER.UserDeletingRow
        Dim indexVer As Integer = LST_VER.SelectedIndex

        If indexVer < 0 Then Exit Sub


        Dim indexRow As Integer = e.Row.Index

        Dim OBJ_VER As VerticalAlignmentCollection = obj.VerticalProfiles(indexVer)
        OBJ_VER.Segment.RemoveAt(indexRow)

    End Sub

    ''' <summary>
    ''' Appends a segment to the selected profile. An empty profile gets a segment from the first
    ''' point to the last. Otherwise the new segment starts at a Clone of the last segment's end
    ''' point, is marked as connected, and ends at the last point of the line.
    ''' </summary>
    Private Sub BTN_VER_SEG_NEW_Click(sender As Object, e As EventArgs) Handles BTN_VER_SEG_NEW.Click
        Dim i As Integer = LST_VER.SelectedIndex
        If i < 0 Then Exit Sub
        Dim j As Integer = obj.VerticalProfiles(i).Segment.Count - 1
        If j < 0 Then
            Dim neo As New VerticalAlignmentLine
            neo.PT1.STATION = 0.0
            neo.PT1.POS.Z = obj.Points(0).Point.Z
            obj.SetStationXatPoints()
            If obj.Points.Count > 0 Then
                neo.PT2.STATION = obj.Points(obj.Points.Count - 1).StationX
                neo.PT2.POS.Z = obj.Points(obj.Points.Count - 1).Point.Z
            End If
            obj.VerticalProfiles(i).Segment.Add(neo)
            DGV_VER_IsUpdating = True
            UpdateVerticalProfGrid(obj.VerticalProfiles(i), DGV_VER)
        Else
            Dim j2 As Integer = obj.VerticalProfiles(i).Segment.Count - 1
            Dim seg As VerticalAlignmentLine = obj.VerticalProfiles(i).Segment(j2)
            obj.SetStationXatPoints()
            Dim NEO As New VerticalAlignmentLine
            NEO.StartIsConnectedToPrevious = True
            NEO.PT1 = seg.PT2.Clone
            NEO.PT2.STATION = obj.Points(obj.Points.Count - 1).StationX
            NEO.PT2.POS.Z = obj.Points(obj.Points.Count - 1).Point.Z
            obj.VerticalProfiles(i).Segment.Add(NEO)
            DGV_VER_IsUpdating = True
            UpdateVerticalProfGrid(obj.VerticalProfiles(i), DGV_VER)
        End If

    End Sub

    ''' <summary>
    ''' Works like the append button, but for a non-empty profile it inserts before the last
    ''' segment. With 3 segments, the new one takes index 2 and the old last moves to 3. The current
    ''' row index is only checked for being negative.
    ''' </summary>
    Private Sub BTN_VER_SEG_INSERT_Click(sender As Object, e As EventArgs) Handles BTN_VER_SEG_INSERT.Click
        Dim i As Integer = LST_VER.SelectedIndex
        If i < 0 Then Exit Sub
        Dim j As Integer = obj.VerticalProfiles(i).Segment.Count - 1
        Dim index As Integer = DGV_VER.CurrentRow.Index
        If index < 0 Then Exit Sub
        If j < 0 Then
            Dim neo As New VerticalAlignmentLine
            neo.PT1.STATION = 0.0
            neo.PT1.POS.Z = obj.Points(0).Point.Z
            obj.SetStationXatPoints()
            If obj.Points.Count > 0 Then
                neo.PT2.STATION = obj.Points(obj.Points.Count - 1).StationX
                neo.PT2.POS.Z = obj.Points(obj.Points.Count - 1).Point.Z
            End If
            obj.VerticalProfiles(i).Segment.Add(neo)
            DGV_VER_IsUpdating = True
            UpdateVerticalProfGrid(obj.VerticalProfiles(i), DGV_VER)
        Else
            Dim j2 As Integer = obj.VerticalProfiles(i).Segment.Count - 1
            Dim seg As VerticalAlignmentLine = obj.VerticalProfiles(i).Segment(j2)
            obj.SetStationXatPoints()
            Dim NEO As New VerticalAlignmentLine
            NEO.StartIsConnectedToPrevious = True
            NEO.PT1 = seg.PT2.Clone
            NEO.PT2.STATION = obj.Points(obj.Points.Count - 1).StationX
            NEO.PT2.POS.Z = obj.Points(obj.Points.Count - 1).Point.Z
            obj.VerticalProfiles(i).Segment.Insert(j2, NEO)
            DGV_VER_IsUpdating = True
            UpdateVerticalProfGrid(obj.VerticalProfiles(i), DGV_VER)
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the checkbox into the flag telling obj to use its vertical profiles.
    ''' </summary>
    Private Sub CHK_UseElevationProfiles_Click(sender As Object, e As EventArgs) Handles CHK_UseElevationProfiles.Click
        obj.UseVerticalProfiles = CHK_UseElevationProfiles.Checked
    End Sub


#End Region

    ''' <summary>
    ''' Recomputes each station's position along the line, then writes length position, X and Y into
    ''' columns 1 to 3. Grid row i is assumed to be station i.
    ''' </summary>
    Private Sub BTN_STATION_SET_POSX_Click(sender As Object, e As EventArgs) Handles BTN_STATION_SET_POSX.Click
        If obj.Stations Is Nothing Then Exit Sub
        For Each s In obj.Stations
            obj.GetSetStationXpos(s)
        Next

        For i = 0 To obj.Stations.Count - 1
            DGV_STATIONS.Item(1, i).Value = obj.Stations(i).StationLengthPosition
            DGV_STATIONS.Item(2, i).Value = obj.Stations(i).PointOfRef.X
            DGV_STATIONS.Item(3, i).Value = obj.Stations(i).PointOfRef.Y
        Next


    End Sub

    ''' <summary>
    ''' Shows the calculate button for any entry past the first; this handler never hides it again.
    ''' </summary>
    Private Sub CBX_ExamineDisplacements_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ExamineDisplacements.SelectedIndexChanged
        If CBX_ExamineDisplacements.SelectedIndex > 0 Then
            BTN_CALC_NOW.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Sets the result flags and hides the form rather than closing it, so the caller can still
    ''' read them.
    ''' </summary>
    Private Sub BTN_CALC_NOW_Click(sender As Object, e As EventArgs) Handles BTN_CALC_NOW.Click
        GetVals = True
        PerformDamageEvalOnExit = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Grid values assigned from code do not raise CellValidating, so the flag is set both in
    ''' column 3 of each real row and on every segment of the selected profile.
    ''' </summary>
    Private Sub BTN_ConnectAll_Click(sender As Object, e As EventArgs) Handles BTN_ConnectAll.Click
        If LST_VER.SelectedIndex < 0 Then Exit Sub

        For i = 0 To DGV_VER.Rows.Count - 1
            If Not DGV_VER.Rows(i).IsNewRow Then
                DGV_VER.Item(3, i).Value = 1
            End If
        Next
        For Each sg In obj.VerticalProfiles(LST_VER.SelectedIndex).Segment
            sg.StartIsConnectedToPrevious = True
        Next
    End Sub

#Region "Subway operational profile linkage"
    ''' <summary>
    ''' The subway operation group is shown only for the first purpose entry.
    ''' </summary>
    Private Sub CBX_Purpose_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Purpose.SelectedIndexChanged
        Select Case CBX_Purpose.SelectedIndex
            Case 0
                GRB_SubwayOp.Visible = True
            Case Else
                GRB_SubwayOp.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Adds a placeholder to both the combo and LSUBOP, so combo index i maps to tag LSUBOP(i).
    ''' Neither list is cleared first, so each call appends.
    ''' </summary>
    Private Sub UpdateSubwayOperationalList(ByRef P3 As Project3D_Deep, ByRef c As ComboBox)
        c.Items.Add("Not selected")
        LSUBOP.Add("")
        For Each OP In P3.SubwayOperations.OperationalProfiles
            c.Items.Add(OP.Name)
            LSUBOP.Add(OP.TAG)
        Next
    End Sub

    Private Sub CHK_IsExisting_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_IsExisting.CheckedChanged
        PAN_YearsInService.Visible = CHK_IsExisting.Checked
    End Sub
#End Region

#Region "Hydrofracture settings"
    ''' <summary>
    ''' Passes the design section at nDESBASE when that index is non-negative, and the whole project
    ''' otherwise.
    ''' </summary>
    Private Sub BTN_HYD_SETTINGS_Click(sender As Object, e As EventArgs) Handles BTN_HYD_SETTINGS.Click
        If nDESBASE >= 0 Then
            Dim FRM As New FRM_HYDfractureSettings(obj.HYDsettings, Project3D.DesignSections(nDESBASE))
        Else
            Dim FRM As New FRM_HYDfractureSettings(obj.HYDsettings, Project3D)
        End If
    End Sub
#End Region

#Region "Utility sections"
    ''' <summary>
    ''' After the sections are edited, the combo is rebuilt. If nothing was chosen before (index 0),
    ''' the last section is selected and its tag is stored on obj; with no sections this falls back
    ''' to index 0, "Not defined". Otherwise the old index is kept but clamped: index 5 with 3
    ''' sections becomes 3.
    ''' </summary>
    Private Sub BTN_EDIT_UTIL_SEC_Click(sender As Object, e As EventArgs) Handles BTN_EDIT_UTIL_SEC.Click
        Dim gix As Integer = CBX_UtilitySection.SelectedIndex
        Dim FRM As New FRM_UtilitySections(Project3D.UtilitySections)
        If FRM.GetVals = True Then
            UpdateCBX_UtilitySections(Project3D.UtilitySections, CBX_UtilitySection)
            If gix = 0 Then
                CBX_UtilitySection.SelectedIndex = Project3D.UtilitySections.Count
                If Project3D.UtilitySections.Count > 0 Then
                    obj.UtilitySectionTag = Project3D.UtilitySections(Project3D.UtilitySections.Count - 1).TAG
                End If
            Else
                CBX_UtilitySection.SelectedIndex = Math.Min(gix, Project3D.UtilitySections.Count)
            End If

        End If
    End Sub
    Private Sub CBX_UtilitySection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_UtilitySection.SelectedIndexChanged
        ' Skipped while IsUpdating is set, so refills from code do not change obj's tag.
        If IsUpdating = True Then Exit Sub
        Dim ix As Integer = CBX_UtilitySection.SelectedIndex
        ' Index 0 is the placeholder and clears the tag. Index k selects section k - 1 and also
        ' copies its diameter into TXT_Diam.
        If ix = 0 Then
            obj.UtilitySectionTag = ""
        Else
            TXT_Diam.Text = CStr(Project3D.UtilitySections(ix - 1).BM.D)
            obj.UtilitySectionTag = Project3D.UtilitySections(ix - 1).TAG
        End If
    End Sub

    ''' <summary>
    ''' Clears and rebuilds the combo with the placeholder first, keeping the offset of one.
    ''' </summary>
    Private Sub UpdateCBX_UtilitySections(ByRef L As List(Of UtilitySection), ByRef C As ComboBox)
        C.Items.Clear()
        C.Items.Add("Not defined")
        For Each u In L
            C.Items.Add(u.BM.Name)
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Opens the wizard with the line's diameter and lowest point elevation. If it is accepted, the
    ''' segments built from the entry and exit lengths, angles, radii and centre elevation replace
    ''' every existing profile with a single "HDD setup" profile. Profile use is then switched on,
    ''' point elevations are recomputed from stations, and the XYZ grid is refreshed.
    ''' </summary>
    Private Sub BTN_HDD_ProfileWiz_Click(sender As Object, e As EventArgs) Handles BTN_HDD_ProfileWiz.Click
        Dim Ymin As Double = obj.ReturnMinPointElevation

        Dim FRM As New FRM_HDD_ProfileWizard(obj.DiameterDX, Ymin)
        If FRM.GetValues = True Then


            Dim L As List(Of VerticalAlignmentLine) = obj.SetVerticalAlignmentSectionsTypicalHDD(FRM.Lentry, FRM.EntryAngle, FRM.Lexit,
                                                                                    FRM.ExitAngle, FRM.Rexit, FRM.Rentry, FRM.ELcenter)


            obj.VerticalProfiles.Clear()
            Dim v As New VerticalAlignmentCollection
            v.Name = "HDD setup"
            v.Segment.AddRange(L)
            obj.VerticalProfiles.Add(v)
            UpdateVerticalProfileLst(LST_VER, obj)
            LST_VER.SelectedIndex = 0
            obj.UseVerticalProfiles = True

            CHK_UseElevationProfiles.Checked = True
            obj.SetElevationsFromStations()
            UpdateXYZ(DGV_XYZ, obj)

        End If
    End Sub


End Class
End Namespace
