' A modal editor for the tunnel gaskets held by a segment section holder, working on a private
' copy until the user confirms. The constructor clones the caller's holder into VAL, fills LST
' with the gasket names, shows the dialog, and copies the edited gaskets back only when OK was
' pressed. On cancel it restores the gasket tag counter it saved beforehand. Choosing a gasket
' loads its fields and its two diagram lists (water-tightness and gap), and choosing a diagram
' loads its points into a grid. Every edit handler indexes VAL through the current selections of
' LST, LST_WAT and LST_GAP, so those lists must stay in step with VAL's collections.
Namespace DEEPEX2014
Public Class FRM_TunnelGaskets
    ''' <summary>
    ''' Set to True only by the OK button; the constructor reads it after ShowDialog returns to
    ''' choose between copying back and cancelling.
    ''' </summary>
    Public GETVALS As Boolean

    ''' <summary>
    ''' Working copy that all handlers edit; the caller's holder is only touched in the constructor,
    ''' and only when GETVALS is True.
    ''' </summary>
    Dim VAL As New MOD_SegmentalLining.TunnelSegmentSectionHolder

    ''' <summary>
    ''' Raised while UpdateGapGrid refills a grid, so the two CellValidating handlers exit early and
    ''' do not write the grid back into the diagram being loaded.
    ''' </summary>
    Private DGVisUpdating As Boolean

    ''' <summary>
    ''' Runs the whole dialog before returning. n is the gasket to preselect; it is clamped to the
    ''' last item, and a negative value leaves nothing selected.
    ''' </summary>
    Friend Sub New(ByRef o As MOD_SegmentalLining.TunnelSegmentSectionHolder, ByRef n As Integer)


        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        VAL = o.Clone
        ' LST positions are used as indices into VAL.GASKETS by every handler, so the names are
        ' added in collection order.
        For Each c As MOD_TunnelGasket.TunnelGasket In o.GASKETS
            LST.Items.Add(c.Name)
        Next
        ' With n = 5 and three gaskets this selects index 2. Setting SelectedIndex raises
        ' LST_SelectedIndexChanged, which loads that gasket into the editor.
        If LST.Items.Count > 0 And n >= 0 Then LST.SelectedIndex = Math.Min(n, LST.Items.Count - 1)
        If LST.Items.Count > 0 Then
            BTN_DELETE.Enabled = True
            BTN_Clone.Enabled = True
        End If

        ' Snapshot of the tag counter, restored on cancel so that any counter changes made while
        ' the dialog was open are undone.
        Dim adum As Integer = MOD_TunnelGasket.TunnelGasket.CounterNextItem

        Dim dum As String = "mm"
        ' UnitSystem 0 gives "mm" and 1 gives "in"; any other value keeps the "mm" default set
        ' above.
        Select Case MOD_3D_Project.Project3D.GeneralInfo.UnitSystem
            Case 0
                dum = "mm"
            Case 1
                dum = "in"
        End Select
        COL_WAT_X.HeaderText &= " (" & dum & ")"
        COL_LOAD_GAP.HeaderText &= " (" & dum & ")"

        COL_LOAD_Force.HeaderText &= "(" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

        COL_WAT_PRESS.HeaderText &= " (Bar)"


        LAB_DX1.Text = dum
        LAB_DX2.Text = dum
        LAB_DX3.Text = dum

        ' OK and Cancel both only hide the form, which ends the modal loop and returns control to
        ' the lines below.
        ShowDialog()
        If GETVALS Then
            ' The caller's list is cleared and refilled with Clone(True) results of VAL's gaskets
            ' rather than with VAL's own objects.
            o.GASKETS.Clear()
            For Each s In VAL.GASKETS
                o.GASKETS.Add(s.Clone(True))
            Next
        Else
            MOD_TunnelGasket.TunnelGasket.CounterNextItem = adum
        End If


    End Sub


    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        ' Hiding ends ShowDialog in the constructor, which then sees this flag and takes the
        ' copy-back path.
        GETVALS = True

        Me.Hide()

    End Sub

    ''' <summary>
    ''' A new gasket is a copy of the last one in the list if any exist. Otherwise it is a blank
    ''' gasket 33 wide, optionally filled with defaults after a Yes/No prompt.
    ''' </summary>
    Private Sub BTN_ADD_Click(sender As Object, e As EventArgs) Handles BTN_ADD.Click

        Dim gasket As New MOD_TunnelGasket.TunnelGasket(False)

        If VAL.GASKETS.Count > 0 Then
            ' Replaces the instance created above, so the blank constructor's state is discarded
            ' in this branch.
            gasket = VAL.GASKETS(VAL.GASKETS.Count - 1).Clone(False)
            ' The name comes from the current count, so with three gaskets the new one is "T4".
            ' After deletions it can repeat an existing name.
            gasket.Name = "T" & VAL.GASKETS.Count + 1
        Else
            gasket.WidthMM = 33
            Dim adum As String = "Would you like to setup a typical gasket?"
            gasket.Name = "T" & VAL.GASKETS.Count + 1
            Dim ans As MsgBoxResult = MsgBox(adum, MsgBoxStyle.YesNo, ModMain.MyProgName & ": " & "Set a default profile?")
            If ans = MsgBoxResult.Yes Then gasket.SetDefault(MOD_3D_Project.Project3D.GeneralInfo)
        End If

        ' A fresh tag is needed because a copied gasket would otherwise carry the same tag as its
        ' source.
        gasket.TAG = MOD_TunnelGasket.TunnelGasket.GetNextTag
        VAL.GASKETS.Add(gasket)
        LST.Items.Add(gasket.Name)
        LST.Enabled = True
        ' Selecting the new entry loads it into the editor through LST_SelectedIndexChanged.
        LST.SelectedIndex = LST.Items.Count - 1
        BTN_DELETE.Enabled = True
        BTN_Clone.Enabled = True

    End Sub



    ''' <summary>
    ''' Removes the gasket from VAL and from LST at the same index, keeping the two aligned.
    ''' </summary>
    Private Sub BTN_DELETE_Click(sender As Object, e As EventArgs) Handles BTN_DELETE.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        VAL.GASKETS.RemoveAt(i)
        LST.Items.RemoveAt(i)
        If LST.Items.Count > 0 Then
            ' Moves the selection back one place. Deleting index 2 of three selects index 1, while
            ' deleting index 0 selects the item that moved into index 0.
            LST.SelectedIndex = Math.Max(i - 1, 0)
        Else
            ' With no gaskets left, the per-gasket buttons, the list and the editor group are
            ' disabled until Add or Import enables them again.
            BTN_DELETE.Enabled = False
            BTN_Clone.Enabled = False
            LST.Enabled = False
            GRB.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Appends a copy of the selected gasket at the end of the list, with a new tag and a
    ''' count-based name, and selects it.
    ''' </summary>
    Private Sub BTN_Clone_Click(sender As Object, e As EventArgs) Handles BTN_Clone.Click

        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        If VAL.GASKETS.Count = 0 Then Exit Sub

        ' This instance is immediately replaced by the clone below.
        Dim gasket As New MOD_TunnelGasket.TunnelGasket(False)

        gasket = VAL.GASKETS(i).Clone(False)
        gasket.TAG = MOD_TunnelGasket.TunnelGasket.GetNextTag
        ' With four gaskets the copy is named "T5", whichever gasket it was cloned from.
        gasket.Name = "T" & VAL.GASKETS.Count + 1
        VAL.GASKETS.Add(gasket)
        LST.Items.Add(gasket.Name)
        LST.SelectedIndex = LST.Items.Count - 1

    End Sub


    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' Hides without setting GETVALS, so the constructor restores the tag counter and leaves
        ' the caller's gaskets as they were.
        Hide()
    End Sub

    ''' <summary>
    ''' Keeps the editor group disabled whenever no gasket is selected, so the field handlers
    ''' normally see a valid index.
    ''' </summary>
    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then
            GRB.Enabled = False
        Else
            GRB.Enabled = True
            UpdateGasketForm(VAL.GASKETS(i))
        End If
    End Sub

    ''' <summary>
    ''' Fills the text boxes from the gasket and rebuilds both diagram lists with 1-based captions
    ''' built from each diagram's offset. Selecting the first entry of a non-empty list raises that
    ''' list's handler, which fills the matching grid.
    ''' </summary>
    Private Sub UpdateGasketForm(ByRef o As MOD_TunnelGasket.TunnelGasket)
        TXT_Name.Text = o.Name
        TXT_Man.Text = o.Manufacturer
        TXT_Website.Text = o.webSite
        TXT_Width.Text = o.WidthMM
        TXT_Describe.Text = o.describe

        LST_WAT.Items.Clear()
        Dim dum As Integer = 0
        For Each d In o.WaterTightnessDiagrams
            dum += 1
            LST_WAT.Items.Add(dum & ": Offset " & d.OffsetMM)
        Next
        If LST_WAT.Items.Count > 0 Then LST_WAT.SelectedIndex = 0

        dum = 0
        LST_GAP.Items.Clear()
        For Each d In o.GapDiagrams
            dum += 1
            LST_GAP.Items.Add(dum & ": Offset " & d.OffsetMM)
        Next
        If LST_GAP.Items.Count > 0 Then LST_GAP.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Shared by both grids: it clears the rows and adds one row per point, with X in column 0 and
    ''' Y in column 1.
    ''' </summary>
    Private Sub UpdateGapGrid(ByRef D As DataGridView, ByRef o As MOD_TunnelGasket.TunnelGasketGapDiagram)
        DGVisUpdating = True
        D.Rows.Clear()
        ' Starts at -1 so that the increment after each Rows.Add yields the index of the row just
        ' added.
        Dim dum As Integer = -1
        For Each p As ModMain.Dpoint In o.PT
            D.Rows.Add()
            dum += 1
            D.Item(0, dum).Value = p.X
            D.Item(1, dum).Value = p.Y
        Next
        DGVisUpdating = False
    End Sub

    ''' <summary>
    ''' Shows and enables the gap editor only while a diagram is selected. Exceptions raised while
    ''' loading it are swallowed, leaving the grid as it was.
    ''' </summary>
    Private Sub LST_GAP_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_GAP.SelectedIndexChanged
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub

        Dim j As Integer = LST_GAP.SelectedIndex
        If j < 0 Then
            GroupBox3.Visible = False
            BTN_GAP_DEL.Enabled = False
            BTN_GAP_CLONE.Enabled = False
        Else
            GroupBox3.Visible = True
            GroupBox3.Enabled = True
            BTN_GAP_DEL.Enabled = True
            BTN_GAP_CLONE.Enabled = True
            Try
                ' Calls the one-argument overload, which targets TXT_GAP_Offset and DGV_GAP.
                UpdateGapGrid(VAL.GASKETS(i).GapDiagrams(j))
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Same pattern as the gap list, for the water-tightness diagrams and their group box and
    ''' buttons.
    ''' </summary>
    Private Sub LST_WAT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_WAT.SelectedIndexChanged
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub

        Dim j As Integer = LST_WAT.SelectedIndex
        If j < 0 Then
            GroupBox2.Visible = False
            BTN_WAT_DEL.Enabled = False
            BTN_WAT_CLONE.Enabled = False
        Else
            GroupBox2.Visible = True
            GroupBox2.Enabled = True
            BTN_WAT_DEL.Enabled = True
            BTN_WAT_CLONE.Enabled = True
            Try
                UpdateWatGrid(VAL.GASKETS(i).WaterTightnessDiagrams(j))
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Water-tightness diagrams use the same diagram type as gap diagrams, so this reuses the
    ''' shared grid fill with DGV_WAT.
    ''' </summary>
    Private Sub UpdateWatGrid(ByRef o As MOD_TunnelGasket.TunnelGasketGapDiagram)
        TXT_WAT_Offset.Text = o.OffsetMM

        UpdateGapGrid(DGV_WAT, o)
    End Sub

    ''' <summary>
    ''' Overload without a grid argument. It is bound to the gap controls, while the two-argument
    ''' version does the actual filling.
    ''' </summary>
    Private Sub UpdateGapGrid(ByRef o As MOD_TunnelGasket.TunnelGasketGapDiagram)
        TXT_GAP_Offset.Text = o.OffsetMM

        UpdateGapGrid(DGV_GAP, o)
    End Sub

    ''' <summary>
    ''' Writes the name to the selected gasket and updates its list caption. An empty box is stored
    ''' as a single space, and an exception, such as no selection (index -1), is swallowed so
    ''' nothing changes.
    ''' </summary>
    Private Sub TXT_Name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim x As String
            Dim i As Integer = LST.SelectedIndex
            If TXT_Name.Text <> "" Then
                x = TXT_Name.Text
                VAL.GASKETS(i).Name = x
            Else
                VAL.GASKETS(i).Name = " "
            End If
            ' Keeps the list caption in sync with the stored name, including the single-space
            ' case.
            LST.Items.Item(i) = VAL.GASKETS(i).Name
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same write-back pattern as the name; the list caption is not affected.
    ''' </summary>
    Private Sub TXT_MAN_Validated(sender As Object, e As EventArgs) Handles TXT_Man.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim x As String
            Dim i As Integer = LST.SelectedIndex
            If TXT_Man.Text <> "" Then
                x = TXT_Man.Text
                VAL.GASKETS(i).Manufacturer = x
            Else
                VAL.GASKETS(i).Manufacturer = " "
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_Describe_Validated(sender As Object, e As EventArgs) Handles TXT_Describe.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim x As String
            Dim i As Integer = LST.SelectedIndex
            If TXT_Describe.Text <> "" Then
                x = TXT_Describe.Text
                VAL.GASKETS(i).describe = x
            Else
                VAL.GASKETS(i).describe = " "
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The text is assigned to WidthMM through late binding on sender. If the assignment throws,
    ''' the Catch leaves the gasket unchanged.
    ''' </summary>
    Private Sub TXT_Width_Validated(sender As Object, e As EventArgs) Handles TXT_Width.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim j As Integer = LST.SelectedIndex

            VAL.GASKETS(j).WidthMM = sender.text

        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_Website_Validated(sender As Object, e As EventArgs) Handles TXT_Website.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim j As Integer = LST.SelectedIndex

            VAL.GASKETS(j).webSite = sender.text

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' After storing the offset, the caption is rebuilt in the same "n: Offset x" form used by
    ''' UpdateGasketForm. For example, j = 0 and offset 12.5 give "1: Offset 12.5".
    ''' </summary>
    Private Sub TXT_GAP_offset_Validated(sender As Object, e As EventArgs) Handles TXT_GAP_Offset.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim i As Integer = LST.SelectedIndex
            Dim j As Integer = LST_GAP.SelectedIndex
            VAL.GASKETS(i).GapDiagrams(j).OffsetMM = sender.text

            LST_GAP.Items.Item(j) = (j + 1) & ": Offset " & VAL.GASKETS(i).GapDiagrams(j).OffsetMM

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same as the gap offset handler, for the selected water-tightness diagram and its caption.
    ''' </summary>
    Private Sub TXT_WAT_offset_Validated(sender As Object, e As EventArgs) Handles TXT_WAT_Offset.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim i As Integer = LST.SelectedIndex
            Dim j As Integer = LST_WAT.SelectedIndex
            VAL.GASKETS(i).WaterTightnessDiagrams(j).OffsetMM = sender.text

            LST_WAT.Items.Item(j) = (j + 1) & ": Offset " & VAL.GASKETS(i).WaterTightnessDiagrams(j).OffsetMM

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Writes the edited cell into the matching point of the selected water-tightness diagram. Each
    ''' point is replaced by a new Dpoint that keeps the other coordinate. If the value cannot be
    ''' stored, e.Cancel keeps the user in the cell.
    ''' </summary>
    Private Sub DGV_WAT_CELL_Validated(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV_WAT.CellValidating
        If DGVisUpdating Then Exit Sub
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim j As Integer = LST_WAT.SelectedIndex
        If j < 0 Then Exit Sub

        Dim r As Integer = e.RowIndex
        ' The grid's placeholder row at the bottom has no point behind it.
        If DGV_WAT.Rows(r).IsNewRow Then Exit Sub

        Try
            Select Case e.ColumnIndex
                Case 0 'gap column
                    ' Editing the row just past the last point appends one default point first.
                    ' For example, with two points, editing row 2 gives a count of 2, and since 2
                    ' - 1 < 2 a third point is added before PT(2) is set.
                    If VAL.GASKETS(i).WaterTightnessDiagrams(j).PT.Count - 1 < r Then
                        VAL.GASKETS(i).WaterTightnessDiagrams(j).PT.Add(New ModMain.Dpoint)
                    End If
                    VAL.GASKETS(i).WaterTightnessDiagrams(j).PT(r) = New ModMain.Dpoint With {.X = e.FormattedValue, .Y = VAL.GASKETS(i).WaterTightnessDiagrams(j).PT(r).Y}
                Case 1 'load column
                    If VAL.GASKETS(i).WaterTightnessDiagrams(j).PT.Count - 1 < r Then
                        VAL.GASKETS(i).WaterTightnessDiagrams(j).PT.Add(New ModMain.Dpoint)
                    End If
                    VAL.GASKETS(i).WaterTightnessDiagrams(j).PT(r) = New ModMain.Dpoint With {.X = VAL.GASKETS(i).WaterTightnessDiagrams(j).PT(r).X, .Y = e.FormattedValue}
            End Select
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of the water-tightness handler for the selected gap diagram and DGV_GAP.
    ''' </summary>
    Private Sub DGV_GAP_CELL_Validated(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV_GAP.CellValidating
        If DGVisUpdating Then Exit Sub
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim j As Integer = LST_GAP.SelectedIndex
        If j < 0 Then Exit Sub

        Dim r As Integer = e.RowIndex
        If DGV_GAP.Rows(r).IsNewRow Then Exit Sub

        Try
            Select Case e.ColumnIndex
                Case 0 'gap column
                    If VAL.GASKETS(i).GapDiagrams(j).PT.Count - 1 < r Then
                        VAL.GASKETS(i).GapDiagrams(j).PT.Add(New ModMain.Dpoint)
                    End If
                    VAL.GASKETS(i).GapDiagrams(j).PT(r) = New ModMain.Dpoint With {.X = e.FormattedValue, .Y = VAL.GASKETS(i).GapDiagrams(j).PT(r).Y}
                Case 1 'load column
                    If VAL.GASKETS(i).GapDiagrams(j).PT.Count - 1 < r Then
                        VAL.GASKETS(i).GapDiagrams(j).PT.Add(New ModMain.Dpoint)
                    End If
                    VAL.GASKETS(i).GapDiagrams(j).PT(r) = New ModMain.Dpoint With {.X = VAL.GASKETS(i).GapDiagrams(j).PT(r).X, .Y = e.FormattedValue}
            End Select
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Removes the point at the row's index before the grid drops the row, so PT stays aligned with
    ''' the grid rows.
    ''' </summary>
    Private Sub DGV_GAP_CELL_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_GAP.UserDeletingRow
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim j As Integer = LST_GAP.SelectedIndex
        If j < 0 Then Exit Sub

        Dim r As Integer = e.Row.Index
        If r >= 0 Then
            VAL.GASKETS(i).GapDiagrams(j).PT.RemoveAt(r)
        End If
    End Sub

    ''' <summary>
    ''' Same row removal as the gap grid, for the water-tightness diagram.
    ''' </summary>
    Private Sub DGV_WAT_CELL_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_WAT.UserDeletingRow
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim j As Integer = LST_WAT.SelectedIndex
        If j < 0 Then Exit Sub

        Dim r As Integer = e.Row.Index
        If r >= 0 Then
            VAL.GASKETS(i).WaterTightnessDiagrams(j).PT.RemoveAt(r)
        End If
    End Sub


    Private Sub DGV_GAP_CELL_UserAddingRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_GAP.UserAddedRow
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim j As Integer = LST_GAP.SelectedIndex
        If j < 0 Then Exit Sub

        Dim r As Integer = e.Row.Index
        If r >= 0 Then

        End If
    End Sub
    Private Sub DGV_WAT_CELL_UserAddingRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_WAT.UserAddedRow
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim j As Integer = LST_GAP.SelectedIndex
        If j < 0 Then Exit Sub

        Dim r As Integer = e.Row.Index
        If r >= 0 Then

        End If
    End Sub

    ''' <summary>
    ''' Adds a water-tightness diagram with offset 0. Its caption number is the new count, and
    ''' selecting it shows an empty grid.
    ''' </summary>
    Private Sub BTN_WAT_ADD_Click(sender As Object, e As System.EventArgs) Handles BTN_WAT_ADD.Click

        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub

        Dim len As New MOD_TunnelGasket.TunnelGasketGapDiagram With {.OffsetMM = 0.0}

        VAL.GASKETS(i).WaterTightnessDiagrams.Add(len)

        Dim dum As Integer = VAL.GASKETS(i).WaterTightnessDiagrams.Count
        LST_WAT.Items.Add(dum & ": Offset 0")
        LST_WAT.SelectedIndex = LST_WAT.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Removes the diagram, then renumbers the captions after it, since the numbers are 1-based
    ''' positions. For example, deleting item 2 of 4 turns "3: …" into "2: …".
    ''' </summary>
    Private Sub BTN_WAT_DEL_Click(sender As Object, e As System.EventArgs) Handles BTN_WAT_DEL.Click

        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim j As Integer = LST_WAT.SelectedIndex
        If j < 0 Then Exit Sub


        VAL.GASKETS(i).WaterTightnessDiagrams.RemoveAt(j)

        LST_WAT.Items.RemoveAt(j)
        For k As Integer = j To LST_WAT.Items.Count - 1
            LST_WAT.Items.Item(k) = (k + 1) & ": Offset " & VAL.GASKETS(i).WaterTightnessDiagrams(k).OffsetMM
        Next
    End Sub

    ''' <summary>
    ''' Appends a copy of the selected diagram at the end of the list; the selection stays on the
    ''' original.
    ''' </summary>
    Private Sub BTN_WAT_CLONE_Click(sender As Object, e As System.EventArgs) Handles BTN_WAT_CLONE.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim j As Integer = LST_WAT.SelectedIndex
        If j < 0 Then Exit Sub

        ' This instance is replaced by the clone below.
        Dim len As New MOD_TunnelGasket.TunnelGasketGapDiagram With {.OffsetMM = 0.0}

        len = VAL.GASKETS(i).WaterTightnessDiagrams(j).Clone

        VAL.GASKETS(i).WaterTightnessDiagrams.Add(len)

        Dim dum As Integer = VAL.GASKETS(i).WaterTightnessDiagrams.Count
        LST_WAT.Items.Add(dum & ": Offset " & len.OffsetMM)
    End Sub


    ''' <summary>
    ''' Gap counterpart of the water-tightness Add button: a diagram with offset 0 is appended and
    ''' selected.
    ''' </summary>
    Private Sub BTN_GAP_ADD_Click(sender As Object, e As System.EventArgs) Handles BTN_GAP_ADD.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub

        Dim len As New MOD_TunnelGasket.TunnelGasketGapDiagram With {.OffsetMM = 0.0}

        VAL.GASKETS(i).GapDiagrams.Add(len)

        Dim dum As Integer = VAL.GASKETS(i).GapDiagrams.Count
        LST_GAP.Items.Add(dum & ": Offset 0")
        LST_GAP.SelectedIndex = LST_GAP.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Gap counterpart of the water-tightness Delete button, including the caption renumbering.
    ''' </summary>
    Private Sub BTN_GAP_DEL_Click(sender As Object, e As System.EventArgs) Handles BTN_GAP_DEL.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim j As Integer = LST_GAP.SelectedIndex
        If j < 0 Then Exit Sub


        VAL.GASKETS(i).GapDiagrams.RemoveAt(j)

        LST_GAP.Items.RemoveAt(j)
        For k As Integer = j To LST_GAP.Items.Count - 1
            LST_GAP.Items.Item(k) = (k + 1) & ": Offset " & VAL.GASKETS(i).GapDiagrams(k).OffsetMM
        Next
    End Sub

    ''' <summary>
    ''' Gap counterpart of the water-tightness Clone button; the copy is appended and the selection
    ''' is not moved.
    ''' </summary>
    Private Sub BTN_GAP_CLONE_Click(sender As Object, e As System.EventArgs) Handles BTN_GAP_CLONE.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim j As Integer = LST_GAP.SelectedIndex
        If j < 0 Then Exit Sub

        Dim len As New MOD_TunnelGasket.TunnelGasketGapDiagram With {.OffsetMM = 0.0}

        len = VAL.GASKETS(i).GapDiagrams(j).Clone

        VAL.GASKETS(i).GapDiagrams.Add(len)

        Dim dum As Integer = VAL.GASKETS(i).GapDiagrams.Count
        LST_GAP.Items.Add(dum & ": Offset " & len.OffsetMM)
    End Sub

    ''' <summary>
    ''' Reads a gasket from a chosen .DEEPGSK file, starting in the TXTdata\Gaskets folder under
    ''' ParentDirectory. A Nothing result is ignored; otherwise the gasket gets a new tag, is
    ''' appended and is selected.
    ''' </summary>
    Private Sub BTN_ImportFromFile_Click(sender As Object, e As EventArgs) Handles BTN_ImportFromFile.Click

        Dim DEXFDir As String = ParentDirectory & "\TXTdata\Gaskets"
        Dim SaveFileDialog1 As New OpenFileDialog()

        SaveFileDialog1.Title = "Save Gasket file"
        SaveFileDialog1.DefaultExt = ".DEEPGSK"
        SaveFileDialog1.Filter = "DeepEX Gasket Files (*.DEEPGSK)|*.DEEPGSK"
        SaveFileDialog1.RestoreDirectory = True
        SaveFileDialog1.InitialDirectory = DEXFDir

        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then


            Dim g As MOD_TunnelGasket.TunnelGasket = MOD_TunnelGasket.TunnelGasket.GetFromXMLfile(SaveFileDialog1.FileName)
            If g IsNot Nothing Then

                g.TAG = MOD_TunnelGasket.TunnelGasket.GetNextTag
                VAL.GASKETS.Add(g)
                LST.Items.Add(g.Name)
                LST.Enabled = True
                LST.SelectedIndex = LST.Items.Count - 1
                BTN_DELETE.Enabled = True
                BTN_Clone.Enabled = True


            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes the selected gasket to the chosen file through its SaveToFile. Any exception is
    ''' reported in a message box and the edit session continues.
    ''' </summary>
    Private Sub BTN_SaveToFile_Click(sender As Object, e As EventArgs) Handles BTN_SaveToFile.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub


        Dim SaveFileDialog1 As New SaveFileDialog()

        SaveFileDialog1.Title = "Save gakset data file"
        SaveFileDialog1.DefaultExt = ".DEEPGSK"
        SaveFileDialog1.Filter = "DeepEX Gasket Files (*.DEEPGSK)|*.DEEPGSK"

        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            Dim afile As String = SaveFileDialog1.FileName

            If afile <> "" Then
                Try
                    VAL.GASKETS(i).SaveToFile(afile)

                Catch ex As Exception
                    MsgBox(ex.ToString, MsgBoxStyle.OkOnly, ModMain.MyProgName & ": " & "Error Saving File")
                End Try
            End If

        End If




    End Sub

End Class
End Namespace
