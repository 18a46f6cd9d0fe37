' Shows a modal grid editor for a list of construction time events and writes the edited rows back
' into that list when the user confirms. The constructor fills the grid from the time line's
' TimeEvents, shows the form modally, and rebuilds the list from the grid only if OK set GetVals.
' Each row names a project object (wall perimeter, strut, anchor or wall item), but the event
' stores that object's tag, so LTAGS and ONAME hold each row's tag and displayed name by row
' index. Loading, generating, validating, double-click picking and row deletion must all keep
' those lists aligned with the grid rows. A quick-generate panel appends evenly spaced anchor or
' strut events between two dates.
Namespace DEEPEX2014
Public Class FRM_TimeLineEvents
    ''' <summary>
    ''' Set only by the OK button, so Cancel or closing the window leaves the caller's event list
    ''' untouched.
    ''' </summary>
    Public GetVals As Boolean
    Private v As New DeepEx2.TimeEvents.TimeLine

    Public Sub New(ByRef TimeLn As Object, ByRef P3 As Object)
        Me.InitializeComponent()
        ' Kept in a field because the validation, picker and generate handlers need the project
        ' after the constructor has returned.
        P33 = P3
        UpdateDGV(TimeLn.TimeEvents, DGV, P33)
        ' Blocks until OK or Cancel hides the form, which ends the modal loop.
        Me.ShowDialog()
        If GetVals = True Then
            GetDGV(TimeLn.TimeEvents, DGV, P3)
        End If
    End Sub

    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        GetVals = True
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from scratch, with one row per event in list order; a Nothing list leaves
    ''' an empty grid.
    ''' </summary>
    Private Sub UpdateDGV(ByRef L As List(Of DeepEx2.TimeEvents.ConstructionTimeEvent), _
                          ByRef D As DataGridView, _
                          ByRef P3 As MOD_3D_Project.Project3D_Deep)
        D.Rows.Clear()
        If L Is Nothing Then
            Exit Sub
        End If
        Dim i As Integer = -1
        For Each o As DeepEx2.TimeEvents.ConstructionTimeEvent In L
            i += 1
            ' Adding the row first gives UpdateAddLineFromConstructionTimeEvent a row at index i
            ' to fill.
            D.Rows.Add()
            UpdateAddLineFromConstructionTimeEvent(i, D, o, P3)
        Next
    End Sub
    ''' <summary>
    ''' Object reference tag per non-new grid row, at the same index as the row; it is what GetDGV
    ''' stores, since the grid only shows names.
    ''' </summary>
    Dim LTAGS As New List(Of String)
    ''' <summary>
    ''' Name last accepted for each row; CellValidating compares against it to skip lookups when the
    ''' name is unchanged.
    ''' </summary>
    Dim ONAME As New List(Of String)
    Dim P33 As MOD_3D_Project.Project3D_Deep
    ''' <summary>
    ''' Fills row i from one event and appends its tag and name to LTAGS and ONAME, so callers must
    ''' pass rows in ascending order with no gaps.
    ''' </summary>
    Private Sub UpdateAddLineFromConstructionTimeEvent(ByRef i As Integer, _
                                                       ByRef D As DataGridView, _
                                                       ByRef o As DeepEx2.TimeEvents.ConstructionTimeEvent, _
                                                       ByRef P3 As MOD_3D_Project.Project3D_Deep)
        ' ObjectType is an index into the type column's items; a negative value leaves the type
        ' cell blank.
        If o.ObjectType >= 0 Then D.Item(0, i).Value = COL_ItemType.Items(o.ObjectType)
        ' Only types 0, 3, 4 and 6 resolve a display name from the project; types 1, 2 and 5 leave
        ' the name cell empty, and so does a tag that matches no object.
        Select Case o.ObjectType
            Case 0
                Dim W As MOD_WallPerimeters.WallPerimeter = P3.ReturnWallPerimeterByTag(o.ObjectReference)
                If W IsNot Nothing Then
                    D.Item(1, i).Value = W.Name
                End If
            Case 1

            Case 2

            Case 3
                Dim S As MOD_Struts3D.Strut3DD = MOD_Struts3D.Strut3DD.ReturnFromTag(P3.Struts3D, o.ObjectReference)
                If S IsNot Nothing Then
                    D.Item(1, i).Value = S.Name
                End If
            Case 4
                Dim A As MOD_Anchors3D.Anchor3D = MOD_Anchors3D.Anchor3D.ReturnFromTag(P3.Anchors3D, o.ObjectReference)
                If A IsNot Nothing Then
                    D.Item(1, i).Value = A.Name
                End If
            Case 5

            Case 6
                Dim wi As Integer = -1
                Dim iw As Integer = -1
                Dim aW As DeepExLink.WallItemDx = P3.FindWallItemDXByTag(o.ObjectReference, P3.WallPerimeters, wi, iw)
                If aW IsNot Nothing Then
                    D.Item(1, i).Value = aW.Name
                End If
        End Select
        ' Appended for every filled row, including generated ones, because rows added by code do
        ' not raise UserAddedRow.
        LTAGS.Add(o.ObjectReference)
        ' An empty name cell is recorded as an empty string, so ONAME never holds Nothing.
        ONAME.Add(If(D.Item(1, i).Value, "").ToString)

        D.Item(2, i).Value = o.TimeStamp.ToString
        ' EventType is an index into the state column's items; negative leaves the cell blank.
        If o.EventType >= 0 Then D.Item(3, i).Value = COL_State.Items(o.EventType)
        D.Item(4, i).Value = o.State.IsEnabled
        D.Item(5, i).Value = o.State.IsActive
        D.Item(6, i).Value = o.Description
    End Sub
    ''' <summary>
    ''' A row typed into by the user has no object yet, so a blank tag and name keep both lists the
    ''' same length as the real rows.
    ''' </summary>
    Private Sub dgv_addedrow(sender As Object, e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGV.UserAddedRow
        LTAGS.Add(" ")
        ONAME.Add(" ")
    End Sub
    ''' <summary>
    ''' Removes the same index from both lists before the grid drops the row, so later rows keep
    ''' matching their entries.
    ''' </summary>
    Private Sub dgv_Deletingrow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        Dim i As Integer = e.Row.Index
        LTAGS.RemoveAt(i)
        ONAME.RemoveAt(i)

    End Sub
    ''' <summary>
    ''' Clears the target list and rebuilds it from every row except the trailing new row, reading
    ''' each row's tag from LTAGS at the row's index.
    ''' </summary>
    Private Sub GetDGV(ByRef L As List(Of DeepEx2.TimeEvents.ConstructionTimeEvent), _
                       ByRef D As DataGridView, _
                       ByRef P3 As MOD_3D_Project.Project3D_Deep)
        If L Is Nothing Then L = New List(Of DeepEx2.TimeEvents.ConstructionTimeEvent)
        L.Clear()
        For i As Integer = 0 To D.Rows.Count - 1
            If Not D.Rows(i).IsNewRow Then
                Dim n As New DeepEx2.TimeEvents.ConstructionTimeEvent
                ' IndexOf returns -1 when the cell is empty or holds text not in the item list,
                ' which UpdateAddLineFromConstructionTimeEvent later treats as no type.
                n.ObjectType = COL_ItemType.Items.IndexOf(D.Item(0, i).Value)
                n.ObjectReference = LTAGS(i)
                Dim dt As Date
                If Date.TryParse(D.Item(2, i).Value, dt) Then
                    n.TimeStamp = dt
                Else
                    ' An unparseable or empty date cell falls back to today's date rather than
                    ' rejecting the row.
                    n.TimeStamp = Today
                End If
                n.EventType = COL_State.Items.IndexOf(D.Item(3, i).Value)
                n.State.IsEnabled = D.Item(4, i).Value
                n.State.IsActive = D.Item(5, i).Value
                n.Description = D.Item(6, i).Value

                L.Add(n)
            End If
        Next
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub


    ''' <summary>
    ''' For the name column, a typed name is accepted only if an object of the row's type has that
    ''' name; its tag then goes to LTAGS. For the date column, only text that parses as a date is
    ''' accepted.
    ''' </summary>
    Private Sub DGV_CellValueValidated(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGV.CellValidating
        Dim i As Integer = e.RowIndex
        Select Case e.ColumnIndex
            Case 1
                Dim ot As Integer = COL_ItemType.Items.IndexOf(DGV.Item(0, i).Value)
                If DGV.Rows(i).IsNewRow Then Exit Sub
                Dim NM As String = e.FormattedValue.ToString
                ' Unchanged names skip the lookup, which also lets names set by the double-click
                ' picker pass without a second search.
                If NM = ONAME(i) Then
                    Exit Sub
                End If
                ' Types 1, 2 and 5 have no lookup, so any text is accepted for them while the
                ' stored tag and ONAME stay unchanged.
                Select Case ot
                    Case 0
                        Dim W As MOD_WallPerimeters.WallPerimeter = P33.ReturnWallPerimeterByName(NM)
                        If W IsNot Nothing Then
                            LTAGS(i) = W.Tag
                            ONAME(i) = NM
                        Else
                            ' Cancelling keeps the focus in the cell until a matching name is
                            ' entered.
                            e.Cancel = True
                        End If
                    Case 6
                        Dim wi As Integer = -1
                        Dim iw As Integer = -1
                        Dim aW As DeepExLink.WallItemDx = MOD_3D_Project.Project3D.FindWallItemDXByName(NM, P33.WallPerimeters, wi, iw)
                        If aW IsNot Nothing Then
                            LTAGS(i) = aW.Tag
                            ONAME(i) = NM
                        Else
                            e.Cancel = True
                        End If
                    Case 4
                        Dim A As MOD_Anchors3D.Anchor3D = MOD_Anchors3D.Anchor3D.ReturnFromName(P33.Anchors3D, NM)
                        If A IsNot Nothing Then
                            LTAGS(i) = A.Tag
                            ONAME(i) = NM
                        Else
                            e.Cancel = True
                        End If
                    Case 3
                        Dim S As MOD_Struts3D.Strut3DD = MOD_Struts3D.Strut3DD.ReturnFromName(P33.Struts3D, NM)
                        If S IsNot Nothing Then
                            LTAGS(i) = S.Tag
                            ONAME(i) = NM
                        Else
                            e.Cancel = True
                        End If
                    Case 1
                End Select
            Case 2
                Dim d As Date
                If Date.TryParse(e.FormattedValue, d) = False Then
                    e.Cancel = True
                    MsgBox("Date not in acceptable format", , "DeepEX: Date format")
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Double-clicking a name cell lists every object of the row's type and lets the user pick one,
    ''' setting the tag, name and cell together.
    ''' </summary>
    Private Sub DGV_CellContentDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGV.CellMouseDoubleClick
        Dim col As Integer = e.ColumnIndex
        Select Case col
            Case 1
                Dim i As Integer = e.RowIndex
                If i < 0 Then Exit Sub
                ' The list depends on the type already chosen in column 0; with no type or an
                ' unlisted one, NML stays empty and no picker appears.
                Dim ot As Integer = COL_ItemType.Items.IndexOf(DGV.Item(0, i).Value)
                Dim NML As New List(Of String)
                Dim TGL As New List(Of String)
                Select Case ot
                    Case 0
                        For k = 0 To P33.WallPerimeters.Count - 1
                            NML.Add(P33.WallPerimeters(k).Name)
                            TGL.Add(P33.WallPerimeters(k).Tag)
                        Next
                    Case 6
                        ' Wall items are gathered from every segment of every wall perimeter, in
                        ' perimeter then segment order.
                        For k = 0 To P33.WallPerimeters.Count - 1
                            For j = 0 To P33.WallPerimeters(k).SEGS.Count - 1
                                Dim LWi As List(Of DeepExLink.WallItemDx) = P33.WallPerimeters(k).SEGS(j).GetItemList(P33)
                                If LWi IsNot Nothing Then
                                    For m = 0 To LWi.Count - 1
                                        NML.Add(LWi(m).Name)
                                        TGL.Add(LWi(m).Tag)
                                    Next
                                End If
                            Next
                        Next
                    Case 4
                        For k = 0 To P33.Anchors3D.Count - 1
                            NML.Add(P33.Anchors3D(k).Name)
                            TGL.Add(P33.Anchors3D(k).Tag)
                        Next
                    Case 3
                        For k = 0 To P33.Struts3D.Count - 1
                            NML.Add(P33.Struts3D(k).Name)
                            TGL.Add(P33.Struts3D(k).Tag)
                        Next
                    Case 1
                End Select
                If NML.Count > 0 Then
                    Dim IND As Integer = -1
                    ' NML and TGL are filled in step, so the picked index selects both the name
                    ' and its tag.
                    Dim fs As New FRM_SelectFromList(NML, IND, "")
                    IND = fs.VAL
                    If IND >= 0 Then
                        Dim D As String = NML(IND)
                        Dim T As String = TGL(IND)
                        LTAGS(i) = T
                        ' Updating ONAME before writing the cell makes the later CellValidating
                        ' see an unchanged name and exit early.
                        ONAME(i) = D
                        DGV.Item(1, i).Value = D
                    End If
                End If
        End Select
    End Sub


    Private Sub CBX_Quick_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Quick.SelectedIndexChanged
        ' Index 0 means no quick generation, so the date group appears only for a real choice.
        If CBX_Quick.SelectedIndex > 0 Then
            GRB_DATES.Visible = True
        Else
            GRB_DATES.Visible = False
        End If
        ' Options 2 and 4 filter by elevation and read TXT_TopEL and TXT_BotEL, so only they show
        ' the elevation group.
        Select Case CBX_Quick.SelectedIndex
            Case 2, 4
                GRB_ELEVATIONS.Visible = True
            Case Else
                GRB_ELEVATIONS.Visible = False
        End Select
    End Sub


    Private Sub BTN_StartDate_Click(sender As Object, e As EventArgs) Handles BTN_StartDate.Click
        Dim D As New DateTimePicker
        ShowPicker(D)
        ' The text is set from the picker's value however the small dialog was closed.
        TXT_StartDate.Text = D.Value.ToString
    End Sub

    Private Sub BTN_EndtDate_Click(sender As Object, e As EventArgs) Handles BTN_EndDate.Click
        Dim D As New DateTimePicker
        ShowPicker(D)
        TXT_EndDate.Text = D.Value.ToString
    End Sub

    ''' <summary>
    ''' Shows the caller's picker on a temporary modal form with an OK button.
    ''' </summary>
    Private Sub ShowPicker(ByVal D As DateTimePicker)
        Using F As New Form
            Dim B As New Button
            B.Text = "OK"
            B.Dock = DockStyle.Bottom
            B.DialogResult = DialogResult.OK
            D.Dock = DockStyle.Top
            F.Controls.Add(D)
            F.Controls.Add(B)
            F.AcceptButton = B
            F.StartPosition = FormStartPosition.CenterParent
            F.ShowDialog(Me)
            ' Removing the picker before the Using block disposes the form keeps the caller's
            ' picker out of that disposal, so its Value can still be read afterwards.
            F.Controls.Remove(D)
        End Using
    End Sub

    ''' <summary>
    ''' Appends one event per selected anchor or strut, with timestamps spread across the two dates;
    ''' invalid dates end the handler without adding rows.
    ''' </summary>
    Private Sub BTN_GENERATE_Click(sender As Object, e As EventArgs) Handles BTN_GENERATE.Click
        Try
            Dim DT As Date
            ' Either date text failing to parse exits silently, with no message.
            If Date.TryParse(TXT_StartDate.Text, DT) = False Then
                Exit Sub
            End If
            Dim DT1 As Date
            If Date.TryParse(TXT_EndDate.Text, DT1) = False Then
                Exit Sub
            End If
            Select Case Me.CBX_Quick.SelectedIndex
                ' Option 1 takes every anchor, 2 anchors within the elevation limits, 3 every
                ' strut and 4 struts within the limits.
                Case 1
                    Dim LA As New List(Of MOD_Anchors3D.Anchor3D)
                    LA = P33.Anchors3D
                    If LA Is Nothing Then Exit Sub
                    ' The span in days, as an OLE Automation date difference, so fractional days
                    ' carry time of day.
                    Dim incOA As Double = (DT1.ToOADate - DT.ToOADate)
                    Dim iBase As Double = DT.ToOADate
                    ' Points at the last real row: if the grid's last row is the new row, step
                    ' back one, so after each Add and increment i is the index of the row just
                    ' added.
                    Dim i As Integer = Me.DGV.Rows.Count - 1
                    If Me.DGV.Rows(i).IsNewRow Then i = i - 1
                    For j = 0 To LA.Count - 1
                        Me.DGV.Rows.Add()
                        i += 1
                        ' Event j is placed at start plus span times j over the count. For
                        ' example, a ten-day span with five anchors gives offsets of 0, 2, 4, 6
                        ' and 8 days, so the end date itself is never reached.
                        Dim D As Date = Date.FromOADate(iBase + incOA * j / LA.Count)
                        Dim n As New DeepEx2.TimeEvents.ConstructionTimeEvent
                        n.ObjectType = 4
                        ' Every generated event uses state index 1 and is marked active and
                        ' enabled.
                        n.EventType = 1
                        n.TimeStamp = D
                        n.State.IsActive = True
                        n.State.IsEnabled = True
                        n.ObjectReference = LA(j).Tag
                        UpdateAddLineFromConstructionTimeEvent(i, Me.DGV, n, P33)
                    Next
                Case 2
                    Dim LA As New List(Of MOD_Anchors3D.Anchor3D)
                    ' CDbl throws on non-numeric elevation text; the Catch below ends generation
                    ' silently, and any rows already added stay.
                    Dim tl As Double = CDbl(TXT_TopEL.Text)
                    Dim bl As Double = CDbl(TXT_BotEL.Text)
                    LA = MOD_Anchors3D.Anchor3D.ReturnListWithinElevationLimits(P33.Anchors3D, tl, bl)
                    If LA Is Nothing Then Exit Sub
                    Dim incOA As Double = (DT1.ToOADate - DT.ToOADate)
                    Dim iBase As Double = DT.ToOADate
                    Dim i As Integer = Me.DGV.Rows.Count - 1
                    If Me.DGV.Rows(i).IsNewRow Then i = i - 1
                    For j = 0 To LA.Count - 1
                        Me.DGV.Rows.Add()
                        i += 1
                        Dim D As Date = Date.FromOADate(iBase + incOA * j / LA.Count)
                        Dim n As New DeepEx2.TimeEvents.ConstructionTimeEvent
                        n.ObjectType = 4
                        n.EventType = 1
                        n.TimeStamp = D
                        n.State.IsActive = True
                        n.State.IsEnabled = True
                        n.ObjectReference = LA(j).Tag
                        UpdateAddLineFromConstructionTimeEvent(i, Me.DGV, n, P33)
                    Next
                Case 3
                    Dim LA As New List(Of MOD_Struts3D.Strut3DD)
                    LA = P33.Struts3D
                    If LA Is Nothing Then Exit Sub
                    Dim incOA As Double = (DT1.ToOADate - DT.ToOADate)
                    Dim iBase As Double = DT.ToOADate
                    Dim i As Integer = Me.DGV.Rows.Count - 1
                    If Me.DGV.Rows(i).IsNewRow Then i = i - 1
                    For j = 0 To LA.Count - 1
                        Me.DGV.Rows.Add()
                        i += 1
                        Dim D As Date = Date.FromOADate(iBase + incOA * j / LA.Count)
                        Dim n As New DeepEx2.TimeEvents.ConstructionTimeEvent
                        n.ObjectType = 3
                        n.EventType = 1
                        n.TimeStamp = D
                        n.State.IsActive = True
                        n.State.IsEnabled = True
                        n.ObjectReference = LA(j).Tag
                        UpdateAddLineFromConstructionTimeEvent(i, Me.DGV, n, P33)
                    Next
                Case 4
                    Dim LA As New List(Of MOD_Struts3D.Strut3DD)
                    Dim tl As Double = CDbl(TXT_TopEL.Text)
                    Dim bl As Double = CDbl(TXT_BotEL.Text)
                    ' Unlike the anchor filter, the strut elevation filter also receives the
                    ' project.
                    LA = MOD_Struts3D.Strut3DD.ReturnListWithinElevationLimits(P33.Struts3D, tl, bl, P33)
                    If LA Is Nothing Then Exit Sub
                    Dim incOA As Double = (DT1.ToOADate - DT.ToOADate)
                    Dim iBase As Double = DT.ToOADate
                    Dim i As Integer = Me.DGV.Rows.Count - 1
                    If Me.DGV.Rows(i).IsNewRow Then i = i - 1
                    For j = 0 To LA.Count - 1
                        Me.DGV.Rows.Add()
                        i += 1
                        Dim D As Date = Date.FromOADate(iBase + incOA * j / LA.Count)
                        Dim n As New DeepEx2.TimeEvents.ConstructionTimeEvent
                        n.ObjectType = 3
                        n.EventType = 1
                        n.TimeStamp = D
                        n.State.IsActive = True
                        n.State.IsEnabled = True
                        n.ObjectReference = LA(j).Tag
                        UpdateAddLineFromConstructionTimeEvent(i, Me.DGV, n, P33)
                    Next
            End Select
        Catch ex As Exception

        End Try
        Exit Sub


    End Sub
End Class
End Namespace
