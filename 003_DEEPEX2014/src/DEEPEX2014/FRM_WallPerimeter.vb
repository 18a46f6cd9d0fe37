' Edits the project's wall perimeters on working copies and writes them back only when the user
' confirms. The constructor that takes an index copies each Project3D.WallPerimeters item into
' WPS, fills the lists, combo boxes and grid columns, and shows the form modally. On OK it
' rebuilds the project list from WPS through GetMyVALS and then refreshes the 3D model. The event
' handlers write each control edit straight into the WPS entry selected in LST_WP, so LST_WP
' items, WPS and iWallPerOriginal must keep the same order and length. The constructor that takes
' an XmlDocument only applies the locale and exports the controls to XML.
Imports System.Xml
Namespace DEEPEX2014
Public Class FRM_WallPerimeter
    ''' <summary>
    ''' Only the OK button sets this to True; the index constructor reads it after ShowDialog
    ''' returns to decide whether to write the edits back.
    ''' </summary>
    Public GetValues As Boolean = False

    ''' <summary>
    ''' Working copies edited by the form, one per LST_WP item at the same index; the project's list
    ''' is only rebuilt from them on OK.
    ''' </summary>
    Dim WPS As New List(Of WallPerimeter)

    ''' <summary>
    ''' Original index arrays filled by Examine3D_PassOriginalIndexes and passed unchanged to
    ''' Examine3D_Items after OK, so the model update can relate new positions to old ones.
    ''' </summary>
    Dim iOriginal() As Integer
    Dim iOriginalV() As Integer
    Dim iPerOriginal() As Integer
    ''' <summary>
    ''' Kept parallel to WPS: BTNNew_Click appends -1 for each new perimeter and BTNdelete_Click
    ''' removes the entry at the deleted index.
    ''' </summary>
    Dim iWallPerOriginal() As Integer
    Dim iSurOriginal() As Integer
    Dim iWalesOriginal() As Integer
    ''' <summary>
    ''' Row index saved in DGR_UserDeletingRow and used once in DGR_UserDeletedRow; -1 means no
    ''' deletion is pending.
    ''' </summary>
    Dim deletingSegmentIndex As Integer = -1


    ''' <summary>
    ''' Builds the form, applies the locale and hands the controls to AddControlFormToXml; it loads
    ''' no project data and does not show the form.
    ''' </summary>
    Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        InitFormLocale()

        AddControlFormToXml(Me, xDoc, node)

    End Sub

    ''' <summary>
    ''' Runs a whole edit session synchronously: load copies, show modally, apply on OK, then
    ''' dispose. nP_Index picks the perimeter selected when the form opens.
    ''' </summary>
    Sub New(ByVal nP_Index As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        InitFormLocale()

        'Insert look up for perimeter names here
        Dim I, I2, I3, I4 As Integer
        ' Any failure while listing the 3D perimeters disables the copy-from-perimeter controls;
        ' names added before the failure stay in the boxes.
        Try
            I2 = Project3D.Perimeters3D.Count - 1
            For I4 = 0 To I2
                Me.CBX_PER.Items.Add(Project3D.Perimeters3D(I4).Name)
                Me.CBX_PerONLY.Items.Add(Project3D.Perimeters3D(I4).Name)
            Next
        Catch ex As Exception
            Me.CBX_PER.Enabled = False
            Me.BTN_FromPerimeter.Enabled = False
        End Try

        I2 = Project3D.WallPerimeters.Count - 1
        ' Upper bound of the design sections, handed to CopyTo for each copy.
        I3 = Project3D.DesignSections.GetUpperBound(0)
        '--------------------------------------------
        For I = 0 To I2
            Me.LST_WP.Items.Add(Project3D.WallPerimeters(I).Name)
            ' The form edits this separate WallPerimeter filled by CopyTo rather than the
            ' project's own object.
            Dim b As New WallPerimeter(False, Project3D)
            Project3D.WallPerimeters(I).CopyTo(b, True, I3, Project3D)
            WPS.Add(b)
        Next
        '-------------------------------------------------

        'Store original indexes for reversing setup 
        Project3D.Examine3D_PassOriginalIndexes(iOriginal, iOriginalV, iPerOriginal, iSurOriginal, iWallPerOriginal, iWalesOriginal)
        '-----------------------------------------------------------------------------------------------------------------------------
        Me.Update_DS_List(Project3D.DesignSections)
        Me.Update_NodeLists(Project3D.NODES, Project3D.NODES_VAR)
        ' Setting the index raises SelectedIndexChanged, which loads WPS(nP_Index) into the
        ' controls; it has to come after the lists are filled so the combo indexes and grid
        ' dropdown values exist.
        Me.LST_WP.SelectedIndex = nP_Index
        Me.DGR.Enabled = True
        Me.GroupBox2.Enabled = True
        ' Blocks until OK or Cancel hides the form.
        Me.ShowDialog()
        If GetValues = True Then
            ' Clears Project3D.WallPerimeters and refills it from WPS before the model is
            ' re-examined.
            Me.GetMyVALS(Project3D.WallPerimeters, Project3D)
            '---Update model 3d 
            Try
                ' Failures in the model update are ignored so UpdateWallPerimetersInModel still
                ' runs.
                Project3D.Examine3D_Items(Project3D.NODES, Project3D.NODES_VAR, iOriginal, iOriginalV, iPerOriginal, iWallPerOriginal, iSurOriginal, iWalesOriginal, Project3D.Perimeters3D, Project3D.Surfaces3D, Project3D.Struts3D, Project3D.WallPerimeters, Project3D.WaleSegments, False, False)
            Catch ex As Exception

            End Try

            '--------------------------------------------

            Try
                Project3D.UpdateWallPerimetersInModel()
            Catch ex As Exception

            End Try

        End If


        Try
            ' Dispose runs after the dialog has been hidden, on both OK and Cancel.
            Me.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_WP.SelectedIndexChanged
        Try
            ' Any failure, such as an index of -1, leaves the controls as they were.
            Update_WPform(WPS(Me.LST_WP.SelectedIndex), Project3D)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills CBX_DS with plain names and COL_DES with "index: name" texts; DGR_CELL_Validating maps
    ''' a chosen COL_DES text back to its index by position.
    ''' </summary>
    Private Sub Update_DS_List(ByRef DS() As DesignSection)
        Me.CBX_DS.Items.Clear()
        Me.COL_DES.Items.Clear()
        Dim I2, I As Integer
        I2 = DS.GetUpperBound(0)
        For I = 0 To I2
            Me.CBX_DS.Items.Add(DS(I).Name)
        Next
        '------------------------------------------------------------------

        Try
            For I = 0 To DS.GetUpperBound(0)
                ' For example, section 2 named "A" appears as "2: A", which keeps equal names
                ' distinct.
                Me.COL_DES.Items.Add(I & ": " & DS(I).Name)
            Next
            ' The order matters: WallIndex 0 is the left wall and 1 the right wall, both when
            ' shown and when read back.
            Me.COL_WALLINDEX.Items.Add("Left wall")
            Me.COL_WALLINDEX.Items.Add("Right wall")
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Both node columns get the same list: fixed nodes, then a "VAR. NODES" separator, then the
    ''' variable nodes.
    ''' </summary>
    Private Sub Update_NodeLists(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR))
        Dim I2, I As Integer
        Try
            I2 = NN.Count - 1

            Me.Col_N1.Items.Clear()
            Me.Col_N2.Items.Clear()


            For I = 0 To I2
                Me.Col_N1.Items.Add(NN(I).Name)
                Me.Col_N2.Items.Add(NN(I).Name)
            Next
        Catch ex As Exception

        End Try

        ' The separator is added outside the try blocks, so it appears even if either node list
        ' fails.
        Me.Col_N1.Items.Add("VAR. NODES")
        Me.Col_N2.Items.Add("VAR. NODES")

        Try
            I2 = NV.Count - 1
            For I = 0 To I2
                Me.Col_N1.Items.Add(NV(I).Name)
                Me.Col_N2.Items.Add(NV(I).Name)
            Next
        Catch ex As Exception

        End Try

    End Sub


    Private Sub Update_WPform(ByRef WP As WallPerimeter, ByRef P3 As Project3D_Deep)
        Dim I, I2 As Integer

        '----------------------------------
        Me.TXT_Name.Text = WP.Name
        ' Setting the index raises CBX_DS_SelectedIndexChanged, which refills CBX_WI with that
        ' section's walls; this must happen before W_Index is checked against CBX_WI's item count.
        Me.CBX_DS.SelectedIndex = WP.DS_Index
        ' Clamps a stale wall index and stores it back; for example, W_Index 3 with two walls
        ' listed becomes 1.
        If WP.W_Index > Me.CBX_WI.Items.Count - 1 Then
            Me.CBX_WI.SelectedIndex = Me.CBX_WI.Items.Count - 1
            WP.W_Index = Me.CBX_WI.Items.Count - 1
        Else
            Me.CBX_WI.SelectedIndex = WP.W_Index
        End If

        Try
            Me.CHK_userAct.Checked = WP.UserActive

            Me.DGR_ACT.Rows.Clear()
            Try
                ' If IsActive is unset, GetUpperBound throws and the perimeter is reset to one
                ' stage marked active.
                I2 = WP.IsActive.GetUpperBound(0)
            Catch ex As Exception
                I2 = 0
                ReDim WP.IsActive(0)
                WP.IsActive(0) = True
            End Try

            ' One row per stage, headed by the stage index, holding 1 for active and 0 for
            ' inactive.
            For I = 0 To I2
                Me.DGR_ACT.Rows.Add()
                Me.DGR_ACT.Rows(I).HeaderCell.Value = I.ToString

                If WP.IsActive(I) = True Then
                    Me.DGR_ACT.Item(0, I).Value = 1
                Else
                    Me.DGR_ACT.Item(0, I).Value = 0
                End If
            Next

        Catch ex As Exception

        End Try


        Try
            ' The segment grid is rebuilt from SEGS so that grid row i always shows SEGS(i).
            I2 = WP.SEGS.Count - 1
            Me.DGR.Rows.Clear()

            For I = 0 To I2
                Me.DGR.Rows.Add()
                UpdateSegmentGridRow(I, WP, P3)
            Next
        Catch ex As Exception

        End Try

        Try
            ' A PER_Index outside the box's range throws and is ignored, leaving the previous
            ' selection.
            Me.CBX_PerONLY.SelectedIndex = WP.PER_Index
        Catch ex As Exception

        End Try

        ' When the value changes, CHK_UsePerOnly_CheckedChanged runs, which enables or disables
        ' the segment controls and writes PER_Index back from CBX_PerONLY.
        Me.CHK_UsePerOnly.Checked = WP.UsePerimeterOnly

    End Sub

    ''' <summary>
    ''' Fills grid row i from SEGS(i) in column order: name, start node, end node, toe, two levels,
    ''' custom-section flag, design section and wall. Each node name comes from NODES or NODES_VAR
    ''' depending on that point's IsVAR.
    ''' </summary>
    Private Sub UpdateSegmentGridRow(ByRef i As Integer, ByRef WP As WallPerimeter, ByRef P3 As Project3D_Deep)

        'Name
        Me.DGR.Item(0, i).Value = WP.SEGS(i).Name

        'Node 1
        If WP.SEGS(i).StartPT.IsVAR = False Then
            Me.DGR.Item(1, i).Value = P3.NODES(WP.SEGS(i).N1).Name
        Else
            Me.DGR.Item(1, i).Value = P3.NODES_VAR(WP.SEGS(i).N1).Name
        End If


        'Node 2
        If WP.SEGS(i).EndPT.IsVAR = False Then
            Me.DGR.Item(2, i).Value = P3.NODES(WP.SEGS(i).N2).Name
        Else
            Me.DGR.Item(2, i).Value = P3.NODES_VAR(WP.SEGS(i).N2).Name
        End If

        'Toe Type
        Select Case WP.SEGS(i).ToeType
            ' A ToeType other than 0, 1 or 2 leaves the toe cell unchanged.
            Case 0
                Me.DGR.Item(3, i).Value = Me.Col_TOE.Items.Item(0)
            Case 1
                Me.DGR.Item(3, i).Value = Me.Col_TOE.Items.Item(1)
            Case 2
                Me.DGR.Item(3, i).Value = Me.Col_TOE.Items.Item(2)
        End Select

        'Wall Levels
        Me.DGR.Item(4, i).Value = WP.SEGS(i).L1
        Me.DGR.Item(5, i).Value = WP.SEGS(i).L2

        'Custom design section
        If WP.SEGS(i).UseCustomDS = True Then
            Me.DGR.Item(6, i).Value = 1
        Else
            Me.DGR.Item(6, i).Value = 0
        End If

        'Design section Index
        Me.DGR.Item(7, i).Value = Me.COL_DES.Items(WP.SEGS(i).DSindex)

        'Wall index
        Me.DGR.Item(8, i).Value = Me.COL_WALLINDEX.Items(WP.SEGS(i).WallIndex)


    End Sub
    ''' <summary>
    ''' Refills CBX_WI with the wall names of the selected design section and stores the section
    ''' index in the selected working copy.
    ''' </summary>
    Private Sub CBX_DS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DS.SelectedIndexChanged
        Dim I, J, K As Integer

        J = CBX_DS.SelectedIndex
        I = Me.LST_WP.SelectedIndex

        Try
            If J >= 0 Then
                Me.CBX_WI.Items.Clear()
                ' The loop bound is inclusive, so a GetNumberOfWalls result of 1 lists walls 0 and
                ' 1.
                For K = 0 To Project3D.DesignSections(J).GetNumberOfWalls
                    Me.CBX_WI.Items.Add(Project3D.DesignSections(J).Staging(K).MyWall.Name)
                Next
            End If

        Catch ex As Exception

        End Try

        If J >= 0 Then
            Me.WPS(I).DS_Index = J
        End If


    End Sub

    ''' <summary>
    ''' Runs on Validated, so UserActive is stored only when focus leaves the check box.
    ''' </summary>
    Private Sub CHK_UserAct_Validated(sender As Object, e As EventArgs) Handles CHK_userAct.Validated
        Dim i As Integer
        Try
            i = Me.LST_WP.SelectedIndex

            If i >= 0 Then
                WPS(i).UserActive = Me.CHK_userAct.Checked
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets the flag and hides the form so that the index constructor continues past ShowDialog and
    ''' applies the edits.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNok.Click
        GetValues = True
        Call Project3D.ResetALLDesignSections()
        Me.Hide()

    End Sub

    Private Sub CBX_WI_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WI.SelectedIndexChanged
        Dim I, J As Integer

        J = Me.LST_WP.SelectedIndex
        I = Me.CBX_WI.SelectedIndex

        ' With no perimeter selected, the wall choice is not stored.
        If J >= 0 Then
            WPS(J).W_Index = I
        End If

    End Sub

    ''' <summary>
    ''' Writes the edited cell into the matching field of segment e.RowIndex of the selected
    ''' perimeter. Any exception, such as text that will not convert, cancels the edit so the user
    ''' stays in the cell.
    ''' </summary>
    Private Sub DGR_CELL_Validating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGR.CellValidating
        Dim J, i_per, J2, I2 As Integer
        Dim str, str2 As String


        Try '-----------------------------------------------
            J = e.RowIndex
            i_per = Me.LST_WP.SelectedIndex

            Select Case e.ColumnIndex

                'Name
                Case 0
                    WPS(i_per).SEGS(J).Name = e.FormattedValue

                    str2 = Me.DGR.Item(1, J).Value

                Case 1

                    ' Defaults: if no name matches, including the "VAR. NODES" separator, the
                    ' point falls back to fixed node 0.
                    I2 = 0
                    WPS(i_per).SEGS(J).StartPT.IsVAR = False
                    str = e.FormattedValue

                    ' Fixed nodes are searched first, so a name used in both lists resolves to the
                    ' fixed node.
                    For J2 = 0 To Project3D.NODES.Count - 1
                        If str = Project3D.NODES(J2).Name Then
                            I2 = J2
                            WPS(i_per).SEGS(J).StartPT.IsVAR = False
                            WPS(i_per).SEGS(J).StartPT.NodeTAG = Project3D.NODES(J2).TAG
                            ' The jump skips the variable-node search once a fixed node has
                            ' matched.
                            GoTo L4
                        End If
                    Next

                    For J2 = 0 To Project3D.NODES_VAR.Count - 1
                        If str = Project3D.NODES_VAR(J2).Name Then
                            I2 = J2
                            WPS(i_per).SEGS(J).StartPT.IsVAR = True
                            WPS(i_per).SEGS(J).StartPT.NodeTAG = Project3D.NODES_VAR(J2).TAG
                            Exit For
                        End If
                    Next

' N1 indexes NODES or NODES_VAR, depending on the IsVAR value set above.
L4:                 WPS(i_per).SEGS(J).StartPT.N1 = I2

                Case 2

                    str = e.FormattedValue
                    I2 = 0
                    WPS(i_per).SEGS(J).EndPT.IsVAR = False

                    For J2 = 0 To Project3D.NODES.Count - 1
                        If str = Project3D.NODES(J2).Name Then
                            I2 = J2
                            WPS(i_per).SEGS(J).EndPT.IsVAR = False
                            WPS(i_per).SEGS(J).EndPT.NodeTAG = Project3D.NODES(J2).TAG
                            GoTo L0
                        End If
                    Next

                    For J2 = 0 To Project3D.NODES_VAR.Count - 1
                        If str = Project3D.NODES_VAR(J2).Name Then
                            I2 = J2
                            WPS(i_per).SEGS(J).EndPT.IsVAR = True
                            WPS(i_per).SEGS(J).EndPT.NodeTAG = Project3D.NODES_VAR(J2).TAG
                            GoTo L0
                        End If
                    Next

' Same lookup as the start point, stored in EndPT.
L0:                 WPS(i_per).SEGS(J).EndPT.N1 = I2

                Case 3

                    str = e.FormattedValue
                    ' Only the first character of the chosen text decides the toe type; empty text
                    ' makes Substring throw, which cancels the edit.
                    str = str.Substring(0, 1)


                    Select Case str
                        Case "0"
                            WPS(i_per).SEGS(J).ToeType = 0
                        Case "1"
                            WPS(i_per).SEGS(J).ToeType = 1
                        Case "2"
                            WPS(i_per).SEGS(J).ToeType = 2
                    End Select


                Case 4
                    ' The cell text is converted on assignment; text that is not numeric throws
                    ' and cancels the edit.
                    WPS(i_per).SEGS(J).L1 = e.FormattedValue

                Case 5
                    WPS(i_per).SEGS(J).L2 = e.FormattedValue

                Case 6
                    WPS(i_per).SEGS(J).UseCustomDS = e.FormattedValue

                Case 7
                    For I2 = 0 To Project3D.DesignSections.GetUpperBound(0)
                        ' Matches the full "index: name" text, so the loop position found is the
                        ' design section index.
                        If e.FormattedValue = Me.COL_DES.Items(I2) Then
                            WPS(i_per).SEGS(J).DSindex = I2
                        End If
                    Next

                Case 8

                    ' Only two wall choices exist: 0 for the left wall and 1 for the right wall.
                    For I2 = 0 To 1
                        If e.FormattedValue = Me.COL_WALLINDEX.Items(I2) Then
                            WPS(i_per).SEGS(J).WallIndex = I2
                        End If
                    Next


            End Select

        Catch ex As Exception '----------------------------------------------------
            e.Cancel = True
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds IsActive from the stage grid when focus leaves it. Rows.Count - 2 leaves out the
    ''' trailing new row; for example, four rows give stages 0 to 2.
    ''' </summary>
    Private Sub DGR_ACT_Validated(sender As Object, e As EventArgs) Handles DGR_ACT.Validated
        Dim I, J, K As Integer
        Dim a As Integer

        If Me.DGR_ACT.Enabled = True Then
            Try

                J = Me.LST_WP.SelectedIndex
                I = Me.DGR_ACT.Rows.Count - 2


                If I >= 0 Then
                    ' ReDim without Preserve resets every entry to False, so any cell value other
                    ' than 0 or 1 ends up inactive.
                    ReDim WPS(J).IsActive(I)
                    For K = 0 To I
                        a = Me.DGR_ACT.Item(0, K).Value
                        Me.DGR_ACT.Rows(K).HeaderCell.Value = K.ToString

                        If a = 0 Then
                            WPS(J).IsActive(K) = False
                        ElseIf a = 1 Then
                            WPS(J).IsActive(K) = True
                        End If
                    Next
                Else
                    ' An empty grid leaves a single stage entry set to False.
                    ReDim WPS(J).IsActive(0)
                End If
            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' An empty handler stops the grid from showing its default data-error dialog.
    ''' </summary>
    Private Sub DGR_Error(sender As Object, e As EventArgs) Handles DGR.DataError

    End Sub

    Private Sub TXT_Name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        Dim i As Integer
        Dim str As String

        Try
            i = Me.LST_WP.SelectedIndex
            str = Me.TXT_Name.Text
            ' An empty name is stored as a single space.
            If str = "" Then str = " "
        Catch ex As Exception
            str = " "
        End Try

        If i >= 0 Then
            WPS(i).Name = str
        End If

    End Sub

    ''' <summary>
    ''' Clears the target list and adds one perimeter per working copy, clamping the section and
    ''' wall indexes to the current design sections and naming any unnamed segment before copying.
    ''' </summary>
    Private Sub GetMyVALS(ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)
        Dim I, I2, I3, J As Integer

        '----Update wall perimeters

        I = WPS.Count - 1

        WP.Clear()

        I3 = Project3D.DesignSections.GetUpperBound(0)

        '----------------------------------
        For I2 = 0 To I
            WP.Add(New WallPerimeter(False, Nothing))
            Dim seg_cnt As Integer = WPS(I2).SEGS.Count - 1
            WP(I2).Name = WPS(I2).Name
            WP(I2).Tag = WPS(I2).Tag
            ' For example, with three design sections (upper bound 2), a DS_Index of 5 becomes 2.
            If WPS(I2).DS_Index > Project3D.DesignSections.GetUpperBound(0) Then
                WPS(I2).DS_Index = Project3D.DesignSections.GetUpperBound(0)
            End If

            WP(I2).DS_Index = WPS(I2).DS_Index
            ' GetNumberOfWalls is treated as an inclusive upper bound here, just as in
            ' CBX_DS_SelectedIndexChanged.
            If WPS(I2).W_Index > Project3D.DesignSections(WPS(I2).DS_Index).GetNumberOfWalls Then
                WPS(I2).W_Index = Project3D.DesignSections(WPS(I2).DS_Index).GetNumberOfWalls
            End If
            WP(I2).W_Index = WPS(I2).W_Index
            '--------- UPDATE SEGMENTS
            WP(I2).SEGS.Clear()
            For J = 0 To seg_cnt
                If WPS(I2).SEGS(J).Name = "" Then
                    ' For example, an unnamed third segment becomes "SEG_2".
                    WPS(I2).SEGS(J).Name = "SEG_" & J
                End If
            Next
            ' CopyTo replaces WP(I2) with a new perimeter that holds all of its segments.
            WPS(I2).CopyTo(WP(I2), True, I3, Project3D)
        Next
    End Sub

    ''' <summary>
    ''' Adds a perimeter on design section 0 and wall 0 with one segment from node 0 to node 1, then
    ''' marks it active in every stage of design section 0.
    ''' </summary>
    Private Sub BTNNew_Click(sender As Object, e As EventArgs) Handles BTNNew.Click
        Dim I As Integer
        WPS.Add(New WallPerimeter(True, Project3D))
        '--------------------------------------------------
        Dim newItemIndex As Integer = WPS.Count - 1
        WPS(newItemIndex).DS_Index = 0
        WPS(newItemIndex).W_Index = 0
        WPS(newItemIndex).Name = "New Perimeter " & newItemIndex


        WPS(newItemIndex).AddNewSegment()
        WPS(newItemIndex).SEGS(0).Name = "S1"
        WPS(newItemIndex).SEGS(0).L1 = 1
        WPS(newItemIndex).SEGS(0).L2 = 1
        WPS(newItemIndex).SEGS(0).StartPT.N1 = 0
        WPS(newItemIndex).SEGS(0).EndPT.N1 = 1
        WPS(newItemIndex).SEGS(0).ToeType = 0
        WPS(newItemIndex).PER_Index = 0
        WPS(newItemIndex).UsePerimeterOnly = False
        WPS(newItemIndex).SEGS(0).UseCustomDS = False
        WPS(newItemIndex).SEGS(0).DSindex = 0
        WPS(newItemIndex).SEGS(0).WallIndex = 0

        Me.LST_WP.Items.Add(WPS(newItemIndex).Name)
        ' Selecting the new item raises SelectedIndexChanged, which loads it into the controls.
        Me.LST_WP.SelectedIndex = newItemIndex
        WPS(newItemIndex).UserActive = False
        Dim newStageCount As Integer = Project3D.DesignSections(0).GetNumberOfStages()

        ' The stage count is used as an upper bound; for example, 3 gives four entries.
        ReDim Preserve WPS(newItemIndex).IsActive(newStageCount)

        For I = 0 To newStageCount
            WPS(newItemIndex).IsActive(I) = True
        Next
        '----------------------------------------------------------
        ReDim Preserve iWallPerOriginal(newItemIndex)
        ' -1 marks a perimeter that had no original position.
        iWallPerOriginal(newItemIndex) = -1
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNcancel.Click
        ' GetValues stays False, so the constructor skips writing WPS back.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Removes the perimeter from WPS, iWallPerOriginal and LST_WP at the same index to keep them
    ''' aligned, then selects the previous item, or item 0. With nothing selected, RemoveAt(-1)
    ''' throws and nothing changes.
    ''' </summary>
    Private Sub BTNdelete_Click(sender As Object, e As EventArgs) Handles BTNdelete.Click
        Try
            Dim i As Integer = Me.LST_WP.SelectedIndex
            WPS.RemoveAt(i)
            Array_RemoveItem(iWallPerOriginal, i)
            Me.LST_WP.Items.RemoveAt(i)
            Me.LST_WP.SelectedIndex = Math.Max(i - 1, 0)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Appends segments that trace the points of the 3D perimeter chosen in CBX_PER to the selected
    ''' wall perimeter. If any point is variable, the user is asked first, and on Yes a fixed node
    ''' "NF" plus its index is created at each such point. New segments take their levels from the
    ''' current grid row.
    ''' </summary>
    Private Sub BTN_FromPerimeter_Click(sender As Object, e As EventArgs) Handles BTN_FromPerimeter.Click
        Dim I, I2, segCNT As Integer
        Dim II As Integer
        Dim str As String
        Dim I_per As Integer
        Dim I_WP As Integer
        Dim userLargeWP As Boolean = False
        Dim newNodeVariableCount As Integer
        I_WP = Me.LST_WP.SelectedIndex
        I_per = Me.CBX_PER.SelectedIndex

        Try
            If I_per >= 0 Then


                For I = 0 To Project3D.Perimeters3D(I_per).PTS.Count - 1
                    If Project3D.Perimeters3D(I_per).IsVAR(I) = True Then
                        userLargeWP = True
                        newNodeVariableCount += 1
                    End If
                Next

                If userLargeWP = True Then
                    str = "Perimeter includes variable nodes" & vbCrLf
                    str = str & "In order to proceed fixed equivalent nodes" & vbCrLf
                    str = str & "will be generated." & vbCrLf
                    str = str & "Would you like to proceed?"

                    I = MsgBox(str, MsgBoxStyle.YesNo, ModMain.MyProgName & ": Warning")

                    ' 6 is the Yes result of MsgBox.
                    If I = 6 Then '------Proceed and create extra wall segments------------------------------
                        ' I2 keeps the last fixed-node index from before any additions; the loops
                        ' below count up from it in the same order the NF nodes are created.
                        I2 = Project3D.NODES.Count - 1
                        II = I2
                        For I = 0 To Project3D.Perimeters3D(I_per).PTS.Count - 1
                            If Project3D.Perimeters3D(I_per).IsVAR(I) = True Then
                                Project3D.NODES.Add(New NODE(True))
                                II = Project3D.NODES.Count - 1
                                Project3D.NODES(II).Name = "NF" & II
                                Project3D.NODES(II).X = Project3D.NODES_VAR(Project3D.Perimeters3D(I_per).N1(I)).X
                                Project3D.NODES(II).Y = Project3D.NODES_VAR(Project3D.Perimeters3D(I_per).N1(I)).Y
                                ' The fixed copy takes the variable node's first Z value.
                                Project3D.NODES(II).Z = Project3D.NODES_VAR(Project3D.Perimeters3D(I_per).N1(I)).Z(0)
                            End If

                        Next
                    Else
                        Exit Sub
                    End If

                End If
                '----------------------------------------

                Dim rowNum As Integer = Me.DGR.CurrentRow.Index
                ' If no grid row is current, CurrentRow is Nothing and the exception ends the
                ' operation.
                If rowNum < 0 Then rowNum = 0
                Dim firstNewIndex As Integer = WPS(I_WP).SEGS.Count
                ' For example, no existing segments and 5 points give 4 for a closed perimeter, or
                ' 3 for an open one.
                Dim lastItemIndex As Integer = firstNewIndex + Project3D.Perimeters3D(I_per).PTS.Count - 1
                If Project3D.Perimeters3D(I_per).IsOpen = True Then
                    lastItemIndex += -1
                End If

                II = I2
                ' CInt(True) is -1 in Visual Basic, so this loop runs PTS.Count times for a closed
                ' perimeter and PTS.Count - 1 times for an open one.
                For I = 0 To Project3D.Perimeters3D(I_per).PTS.Count - 1 + CInt(Project3D.Perimeters3D(I_per).IsOpen)
                    segCNT = I + rowNum
                    WPS(I_WP).AddNewSegment()
                    segCNT = WPS(I_WP).SEGS.Count - 1
                    WPS(I_WP).SEGS(segCNT).Name = "WS" & segCNT
                    WPS(I_WP).SEGS(segCNT).ToeType = 0
                    WPS(I_WP).SEGS(segCNT).L1 = WPS(I_WP).SEGS(rowNum).L1
                    WPS(I_WP).SEGS(segCNT).L2 = WPS(I_WP).SEGS(rowNum).L2

                    If Project3D.Perimeters3D(I_per).IsVAR(I) = False Then
                        ' A fixed point is cloned. A variable point gets the next index after I2
                        ' instead, matching the NF node made for it.
                        WPS(I_WP).SEGS(segCNT).StartPT = Project3D.Perimeters3D(I_per).PTS(I).clone
                    Else
                        II += 1
                        WPS(I_WP).SEGS(segCNT).StartPT.N1 = II
                        WPS(I_WP).SEGS(segCNT).StartPT.IsVAR = True
                    End If
                Next

                II = I2
                For I = 1 To Project3D.Perimeters3D(I_per).PTS.Count - 1
                    segCNT = I + firstNewIndex - 1

                    If Project3D.Perimeters3D(I_per).IsVAR(I) = False Then
                        WPS(I_WP).SEGS(segCNT).EndPT = Project3D.Perimeters3D(I_per).PTS(I).clone
                    Else
                        II += 1
                        WPS(I_WP).SEGS(segCNT).EndPT.N1 = II
                        WPS(I_WP).SEGS(segCNT).EndPT.IsVAR = True
                    End If
                Next

                'Add the wall perimeter toe
                If Project3D.Perimeters3D(I_per).IsOpen = False Then
                    ' For a closed perimeter, the last segment closes the loop: it ends at the
                    ' first new segment's start and starts at the previous segment's end.
                    WPS(I_WP).AddNewSegment()
                    WPS(I_WP).SEGS(segCNT).Name = "WS" & lastItemIndex
                    WPS(I_WP).SEGS(segCNT).ToeType = 0
                    WPS(I_WP).SEGS(segCNT).L1 = WPS(I_WP).SEGS(rowNum).L1
                    WPS(I_WP).SEGS(segCNT).L2 = WPS(I_WP).SEGS(rowNum).L2
                    WPS(I_WP).SEGS(lastItemIndex).EndPT = WPS(I_WP).SEGS(firstNewIndex).StartPT.clone
                    WPS(I_WP).SEGS(lastItemIndex).StartPT = WPS(I_WP).SEGS(lastItemIndex - 1).EndPT.clone
                End If


                ' Reloads the form so the grid shows the added segments.
                Update_WPform(WPS(I_WP), Project3D)
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' CBX_PerONLY stays enabled. The segment group and the perimeter-generation controls are
    ''' enabled only while the box is unchecked.
    ''' </summary>
    Private Sub CHK_UsePerOnly_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UsePerOnly.CheckedChanged

        ' Besides switching controls, the handler stores the flag and the CBX_PerONLY choice in
        ' the selected working copy; no selection in that box is stored as 0.
        Dim segmentsOn As Boolean = Not Me.CHK_UsePerOnly.Checked
        Me.CBX_PerONLY.Enabled = True
        Me.GroupBox2.Enabled = segmentsOn
        Me.BTN_FromPerimeter.Enabled = segmentsOn
        Me.CBX_PER.Enabled = segmentsOn
        '-----------------------------------------------
        Try
            Dim i As Integer = Me.LST_WP.SelectedIndex
            WPS(i).UsePerimeterOnly = Me.CHK_UsePerOnly.Checked

            Dim n As Integer = Me.CBX_PerONLY.SelectedIndex

            If n < 0 Then n = 0
            WPS(i).PER_Index = n

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Stores the perimeter choice when focus leaves the box; no selection is stored as 0.
    ''' </summary>
    Private Sub CBX_PEROnly_Validated(sender As Object, e As EventArgs) Handles CBX_PerONLY.Validated
        Try
            Dim i As Integer = Me.LST_WP.SelectedIndex

            Dim n As Integer = Me.CBX_PerONLY.SelectedIndex
            If n < 0 Then n = 0
            WPS(i).PER_Index = n
        Catch ex As Exception

        End Try
    End Sub

    Private Sub InitFormLocale()


        MOD_Localization.InitFormLocale(Me)

    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        ' Voice output is switched off while the form is open; Form_VisibleChanged switches it
        ' back on when OK or Cancel hides the form.
        MOD_DeepSpeech.VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            MOD_DeepSpeech.VoiceOffForForm = False
        End If
    End Sub

    Private Sub DGR_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGR.UserAddedRow

    End Sub

    Private Sub DGR_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGR.UserDeletingRow
        ' The index is saved here because by the time UserDeletedRow is raised the row has already
        ' left the grid.
        deletingSegmentIndex = e.Row.Index
    End Sub

    ''' <summary>
    ''' Removes the same index from SEGS so that grid rows and segments stay parallel.
    ''' </summary>
    Private Sub DGR_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGR.UserDeletedRow
        'User deletion segment from the grid.
        'Do the same from the WPS(selectedWP)
        Dim selectedWP As Integer = Me.LST_WP.SelectedIndex
        Dim rowIndex As Integer = deletingSegmentIndex
        deletingSegmentIndex = -1
        If rowIndex < 0 Then Return
        Try
            Dim seg_cnt As WallPerimeter = WPS(selectedWP)
            seg_cnt.SEGS.RemoveAt(rowIndex)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Appends a segment to the selected perimeter and a matching grid row. If segments exist, the
    ''' last one's settings are copied and each item's z dimension is set to that segment's base
    ''' wall length; otherwise the length comes from the first wall of the design section selected
    ''' in CBX_DS.
    ''' </summary>
    Private Sub BTN_AddNewSeg_Click(sender As Object, e As EventArgs) Handles BTN_AddNewSeg.Click
        Dim selectedWP As Integer = Me.LST_WP.SelectedIndex


        Dim newItem As New WallSegment(" ")

        Dim seg_cnt As WallPerimeter = WPS(selectedWP)
        If seg_cnt.SEGS.Count > 0 Then
            Dim n As Integer = seg_cnt.SEGS.Count - 1
            seg_cnt.SEGS(n).Copy(newItem, True, "", Project3D, True)
            ' For example, with three existing segments n is 2 and the new one is named "SEG3".
            newItem.Name = "SEG" & n + 1
            newItem.Tag = WPS(selectedWP).GetNextAvailableSegmentTag()
            newItem.Items = New DeepExLink.WallSegmentDx()
            newItem.Items.useSingleSection = True
            ' Each new segment uses a single wall section, identified by the tag of the section at
            ' its WallSectionIndex.
            newItem.Items.SetSingleSection(Project3D.WallSections(newItem.WallSectionIndex).Tag)
            For Each itm In newItem.Items.ItemList
                itm.Dimension.z = seg_cnt.SEGS(n).ReturnBaseWallLength(seg_cnt, Project3D.DesignSections)
            Next
            seg_cnt.SEGS.Add(newItem)

            Me.DGR.Rows.Add()
            Dim lastRowIndex As Integer = seg_cnt.SEGS.Count - 1
            UpdateSegmentGridRow(lastRowIndex, seg_cnt, Project3D)
        Else
            newItem.Name = "SEG 1"
            newItem.Tag = WPS(selectedWP).GetNextAvailableSegmentTag()
            newItem.Items = New DeepExLink.WallSegmentDx()
            newItem.Items.useSingleSection = True
            newItem.Items.SetSingleSection(Project3D.WallSections(newItem.WallSectionIndex).Tag)
            'Calculate default wall length
            Dim L As Double = Project3D.DesignSections(Me.CBX_DS.SelectedIndex).MyWall(0).L
            For Each itm In newItem.Items.ItemList
                itm.Dimension.z = L
            Next
            seg_cnt.SEGS.Add(newItem)

            Me.DGR.Rows.Add()
            Dim lastRowIndex As Integer = seg_cnt.SEGS.Count - 1
            UpdateSegmentGridRow(lastRowIndex, seg_cnt, Project3D)

        End If

    End Sub

End Class
End Namespace
