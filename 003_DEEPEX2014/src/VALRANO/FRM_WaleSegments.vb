' Lets the user edit the project's wale segments in a grid, one row per segment, and writes the
' rows back to the project when OK is pressed. The parameterless constructor copies
' Project3D.WaleSegments into the working list WLS, fills the dropdown columns, shows the grid and
' runs the dialog modally. Moving the current cell lays combo boxes over the wall segment and
' support columns and shows the row's activity flags in DGR_ACT. Adding or deleting rows keeps WLS
' and iWalesOriginal aligned with the grid rows. OK rebuilds the segments from the grid cells and
' then calls the project's item-examination and support regeneration steps.
Imports System.Data
Imports System.Math
Imports System.Type


Namespace DEEPEX2014
Public Class FRM_WaleSegments
    ''' <summary>
    ''' Builds the form and its translations without loading project data or showing it, then passes
    ''' the form with the given document and element to AddControlFormToXml.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        MyBase.New()
        Me.InitializeComponent()
        InitFormLocale()
        Call AddControlFormToXml(Me, xDoc, node)
    End Sub
    ''' <summary>
    ''' Working list of segments, index-aligned with the grid rows; activity flags and UserActive
    ''' are edited here and read back by GetWaleSegs row by row.
    ''' </summary>
    Dim WLS As New List(Of WaleSegment)
    ''' <summary>
    ''' Stays True while the constructor fills the grid, so DGR_RowsADD ignores rows added during
    ''' loading.
    ''' </summary>
    Dim initVals As Boolean = True
    ''' <summary>
    ''' Set to True only by BTNOk_Click.
    ''' </summary>
    Public GetValues As Boolean
    ''' <summary>
    ''' Row index captured in UserDeletingRow, because by the time UserDeletedRow fires the row has
    ''' already left the grid.
    ''' </summary>
    Dim iDeletingRow As Integer = -1

    ''' <summary>
    ''' These six arrays are filled by Examine3D_PassOriginalIndexes and handed back unchanged to
    ''' Examine3D_Items on OK, except iWalesOriginal, which is edited here.
    ''' </summary>
    Dim iOriginal() As Integer
    Dim iOriginalV() As Integer
    Dim iPerOriginal() As Integer
    Dim iWallPerOriginal() As Integer
    Dim iSurOriginal() As Integer
    ''' <summary>
    ''' For each grid row, the index the segment had in Project3D.WaleSegments when the form opened,
    ''' or -1 for a row added here; GetWaleSegs uses it to carry over the old Tag.
    ''' </summary>
    Dim iWalesOriginal() As Integer

    ''' <summary>
    ''' Loads the project's data into the form, then blocks in ShowDialog until OK or Cancel hides
    ''' the form, and disposes it afterwards.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()

        'insert user language translations
        InitFormLocale()

        ' Each loading step has its own Try, so a missing list leaves that part empty while the
        ' remaining steps still run.
        Try
            Call UpdateWaleTypes(Project3D.WaleSections)
        Catch ex As Exception
        End Try

        Try
            Dim jN As Integer = Project3D.WaleSegments.Count - 1
            ' AddRange puts the project's items into WLS's own list, so clearing
            ' Project3D.WaleSegments later in GetWaleSegs leaves WLS intact.
            WLS.AddRange(Project3D.WaleSegments)
        Catch ex As Exception
        End Try
        Try
            Call Update_NodeLists(Project3D.NODES)
        Catch ex As Exception
        End Try

        'Create 3D wall perimeters arrays for undo purposes
        Project3D.Examine3D_PassOriginalIndexes(iOriginal, iOriginalV, iPerOriginal, iSurOriginal, iWallPerOriginal, iWalesOriginal)

        ' The wall perimeter names must be in the column's item list before UpdateWaleSegments
        ' writes matching "index: name" values into column 5.
        Call Update_WallPerimeterLists(Project3D.WallPerimeters)
        Try
            Call UpdateWaleSegments(DGR, WLS, Project3D)
        Catch ex As Exception
        End Try
        ' Only from here on does a user-added row extend WLS and iWalesOriginal.
        initVals = False

        Me.ShowDialog()
        ' Runs after the dialog closes, since ShowDialog returns only once the form is hidden.
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Both node columns get the same item list of node names; the grid stores and returns names,
    ''' which GetWaleSegs maps back to indices by searching NODES.
    ''' </summary>
    Private Sub Update_NodeLists(ByRef NN As List(Of NODE))
        Try
            Dim [iN] As Integer
            Dim jN As Integer = NN.Count - 1
            COL_N1.Items.Clear()
            COL_N2.Items.Clear()
            For [iN] = 0 To jN
                COL_N1.Items.Add(NN([iN]).Name)
                COL_N2.Items.Add(NN([iN]).Name)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Items read "index: name", for example "2: North", and code elsewhere recovers the index as
    ''' the text before the first colon.
    ''' </summary>
    Private Sub Update_WallPerimeterLists(ByRef WP As List(Of WallPerimeter))
        Try
            Dim [iN] As Integer
            Dim jN As Integer = WP.Count - 1
            Col_WP.Items.Clear()
            Dim tStr As String
            For [iN] = 0 To jN
                tStr = [iN] & ": " & WP([iN]).Name
                Col_WP.Items.Add(tStr)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Items are appended without clearing first and use the same "index: name" form as the
    ''' perimeter column.
    ''' </summary>
    Private Sub UpdateWaleTypes(ByRef W As List(Of WaleSection))
        Try
            Dim [iN] As Integer
            Dim jN As Integer = W.Count - 1
            Dim tStr As String
            For [iN] = 0 To jN
                tStr = [iN] & ": " & W([iN]).Name
                Col_Wale.Items.Add(tStr)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Cc holds the row index and Rr the column index. For column 5 and column 6, the numbers
    ''' before the colon are parsed out of the perimeter and segment cells.
    ''' </summary>
    Private Sub DGR_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGR.CellValidated
        Dim tInt1, tInt2 As Integer
        Dim Cc As Integer = DGR.CurrentCell.RowIndex
        Dim Rr As Integer = DGR.CurrentCell.ColumnIndex

        Dim tStr As String
        Dim iWP, iWS As Integer
        Try
            If Rr = 5 Then
                tStr = DGR.Item(5, Cc).Value
                tInt1 = tStr.IndexOf(":")
                tStr = tStr.Substring(0, tInt1)
                iWP = CType(tStr, Integer)
                Try

                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception
        End Try
        Try
            If Rr = 6 Then
                tStr = DGR.Item(5, Cc).Value
                tInt1 = tStr.IndexOf(":")
                tStr = tStr.Substring(0, tInt1)
                iWP = CType(tStr, Integer)
                tStr = DGR.Item(6, Cc).Value
                iWS = tStr.IndexOf(":")
                tStr = tStr.Substring(0, iWS)
                iWS = CType(tStr, Integer)
                Try
                    ' Reads the support count of the design section linked to the row's perimeter,
                    ' through its DS_Index.
                    tInt2 = Project3D.DesignSections(Project3D.WallPerimeters(iWP).DS_Index).Supports.Count - 1
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lays the segment combo over column 6 and the support combo over column 7 of the current row,
    ''' and fills the activity grid for that row.
    ''' </summary>
    Private Sub DGR_CellMove(sender As Object, e As EventArgs) Handles DGR.CurrentCellChanged
        Dim iWP, iWS, iend As Integer
        Dim tStr As String
        Dim iX, iY, ix1, iy1, iy2, iy3 As Integer
        Try
            ix1 = 509
            iy1 = 58
            iWP = DGR.CurrentCell.ColumnIndex
            iWS = DGR.CurrentCell.RowIndex
            iy1 = iy1 + iWS * 22
            ' The top is snapped to a 22-pixel row pitch taken from the mouse, not from the row
            ' index. For example, a mouse 210 px below the form's top gives 58 + round(110 / 22) *
            ' 22 = 168.
            iy2 = 58 + Round((MousePosition.Y - Me.Location.Y - 100) / 22, 0) * 22
            ix1 = DGR.RowHeadersWidth
            iy1 = iy2

            If iWP = 6 Then
                iX = 0
                ' The left edge is the row-header width plus 6 plus the widths of columns 0 to 5,
                ' which puts it at the start of column 6.
                ix1 = ix1 + 6
                Do
                    ix1 = ix1 + DGR.Columns(iX).Width
                    iX = iX + 1
                Loop While iX <= 5
                ' The segment list comes from the perimeter named in column 5 of this row, so the
                ' choices change when the perimeter changes.
                tStr = DGR.Item(5, iWS).Value
                iY = tStr.IndexOf(":")
                tStr = tStr.Substring(0, iY)
                iY = CType(tStr, Integer)
                iend = Project3D.WallPerimeters(iY).SEGS.Count - 1
                CBX_Seg.Items.Clear()
                For iX = 0 To iend
                    tStr = iX & ": " & Project3D.WallPerimeters(iY).SEGS(iX).Name
                    CBX_Seg.Items.Add(tStr)
                Next
                CBX_Seg.Left = ix1
                CBX_Seg.Top = iy1
                CBX_Seg.Width = Col_WS.Width
                Try
                    tStr = DGR.Item(6, iWS).Value
                    ' Preselects the segment whose index is the prefix of the current column 6
                    ' text; a blank or malformed cell leaves the selection unset.
                    iY = CType(tStr.Substring(0, tStr.IndexOf(":")), Integer)
                    CBX_Seg.SelectedIndex = iY
                Catch ex As Exception
                End Try
                CBX_Seg.Visible = True
            Else
                CBX_Seg.Visible = False
            End If

            If iWP = 7 Then

                iX = 0
                ' Same sum as for column 6 but over columns 0 to 6, which gives the left edge of
                ' column 7.
                ix1 = ix1 + 6
                Do
                    ix1 = ix1 + DGR.Columns(iX).Width
                    iX = iX + 1
                Loop While iX <= 6
                tStr = DGR.Item(5, iWS).Value
                iY = tStr.IndexOf(":")
                tStr = tStr.Substring(0, iY)
                iY = CType(tStr, Integer)
                Try
                    iend = Project3D.DesignSections(Project3D.WallPerimeters(iY).DS_Index).Supports.Count - 1
                    ' A design section with no supports jumps to the Catch, which empties the list
                    ' and leaves the combo's visibility as it was.
                    If iend < 0 Then Throw New System.Exception
                    CBX_SUP.Items.Clear()
                    For iX = 0 To iend
                        tStr = iX
                        CBX_SUP.Items.Add(tStr)
                    Next
                    CBX_SUP.Left = ix1
                    CBX_SUP.Top = iy1
                    CBX_SUP.Width = Col_SUP.Width
                    ' Preselects the support stored in WLS rather than the cell text.
                    CBX_SUP.SelectedIndex = WLS(iWS).SP_Index
                    CBX_SUP.Visible = True
                Catch ex As Exception
                    CBX_SUP.Items.Clear()
                End Try
            Else
                CBX_SUP.Visible = False
            End If

            Try
                CHK_userAct.Checked = WLS(iWS).UserActive
                ' A segment whose IsActive array is Nothing makes GetUpperBound throw, so the
                ' Catch gives it a single-element array and the grid below shows one row.
                iend = WLS(iWS).IsActive.GetUpperBound(0)
            Catch ex As Exception
                iend = 0
                ReDim Preserve WLS(iWS).IsActive(iend)
            End Try

            Try
                DGR_ACT.Rows.Clear()
                ' One row per IsActive entry, showing 1 for True and 0 for False, with the row
                ' number in the header.
                For iX = 0 To iend
                    DGR_ACT.Rows.Add()
                    DGR_ACT.Rows(iX).HeaderCell.Value = iX.ToString()
                    If WLS(iWS).IsActive(iX) = True Then
                        DGR_ACT.Item(0, iX).Value = 1
                    Else
                        DGR_ACT.Item(0, iX).Value = 0
                    End If
                Next
            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Copies the chosen "index: name" text into column 6 and hides the combo whatever the outcome.
    ''' </summary>
    Private Sub CBX_SEG_Index(sender As Object, e As EventArgs) Handles CBX_Seg.SelectedIndexChanged
        Try
            Dim iWP As Integer = DGR.CurrentCell.ColumnIndex
            Dim iWS As Integer = DGR.CurrentCell.RowIndex
            If iWS >= 0 Then DGR.Item(6, iWS).Value = CBX_Seg.Text
        Catch ex As Exception
        End Try
        CBX_Seg.Hide()
    End Sub

    ''' <summary>
    ''' Writes the chosen support index into column 7. For AutoZ rows it also copies that support's
    ''' Z into column 4 and into WLS.
    ''' </summary>
    Private Sub CBX_SUP_Index(sender As Object, e As EventArgs) Handles CBX_SUP.SelectedIndexChanged
        Dim iWP As Integer
        Dim iWS As Integer
        Dim iDS As Integer
        Dim iSUP As Integer

        Try
            iWP = DGR.CurrentCell.ColumnIndex
            iWS = DGR.CurrentCell.RowIndex
            If iWS >= 0 Then DGR.Item(7, iWS).Value = CBX_SUP.Text
            'if seg is autosize
            'set sp Z to seg Z & update GRid

            If iWS >= 0 Then
                ' The Z copy runs only when the row's AutoZ is set and a support is actually
                ' selected.
                If WLS(iWS).AutoZ = True Then
                    ' The design section follows the perimeter shown in column 5, from which the
                    ' support list offered was built.
                    Dim tStr As String = DGR.Item(5, iWS).Value
                    iDS = CType(tStr.Substring(0, tStr.IndexOf(":")), Integer)
                    iDS = Project3D.WallPerimeters(iDS).DS_Index
                    If CBX_SUP.SelectedIndex >= 0 Then
                        DGR.Item(4, iWS).Value = Project3D.DesignSections(iDS).Supports(CBX_SUP.SelectedIndex).Z
                        WLS(iWS).Z = Project3D.DesignSections(iDS).Supports(CBX_SUP.SelectedIndex).Z
                    End If
                End If
            End If

        Catch ex As Exception
        End Try
        CBX_SUP.Hide()
    End Sub

    ''' <summary>
    ''' On leaving the support combo, stores its selected index in WLS as SP_Index, where -1 means
    ''' nothing is selected, and repeats the AutoZ Z copy.
    ''' </summary>
    Private Sub CBX_SupValidated(sender As Object, e As EventArgs) Handles CBX_SUP.Validated
        Dim iWP As Integer
        Dim iWS As Integer
        Dim iDS As Integer
        Dim iSUP As Integer
        Dim sp As Integer

        Try
            iWP = DGR.CurrentCell.ColumnIndex
            iWS = DGR.CurrentCell.RowIndex
            If iWS >= 0 Then
                iSUP = CBX_SUP.SelectedIndex
                WLS(iWS).SP_Index = iSUP
                If WLS(iWS).AutoZ = True And iSUP >= 0 Then
                    Dim tStr As String = DGR.Item(5, iWS).Value
                    iDS = CType(tStr.Substring(0, tStr.IndexOf(":")), Integer)
                    iDS = Project3D.WallPerimeters(iDS).DS_Index
                    If CBX_SUP.SelectedIndex >= 0 Then
                        DGR.Item(4, iWS).Value = Project3D.DesignSections(iDS).Supports(CBX_SUP.SelectedIndex).Z
                        WLS(iWS).Z = Project3D.DesignSections(iDS).Supports(CBX_SUP.SelectedIndex).Z
                    End If
                End If
            End If


        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Handling DataError, even with an empty body, keeps the grid from showing its default error
    ''' dialog for cell values it cannot format or parse.
    ''' </summary>
    Private Sub DGR_ERR(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DGR.DataError
    End Sub

    ''' <summary>
    ''' The grid raises this once the user starts typing in the new-row placeholder; e.Row is the
    ''' fresh placeholder, so the added row sits one index above it.
    ''' </summary>
    Private Sub DGR_RowsADD(sender As Object, e As DataGridViewRowEventArgs) Handles DGR.UserAddedRow
        If initVals = True Then Exit Sub
        Dim IR, iDS, iSEG, isUP, iX, iWP As Integer
        Try
            IR = e.Row.Index - 1
            If initVals = False Then
                ' ReDim Preserve also works on a Nothing array, so the first added row after
                ' deleting all rows still gets an entry; -1 marks the row as new.
                ReDim Preserve iWalesOriginal(IR)
                iWalesOriginal(IR) = -1
            End If

            ' Creates a default segment and gives it a one-element IsActive array if it has none,
            ' so DGR_CellMove and GetWaleSegs can read its bounds.
            WLS.Add(New WaleSegment(True, Project3D))
            Dim A_Index As Integer = WLS.Count - 1
            If IR > 0 Then
                Try
                    iDS = WLS(A_Index).IsActive.GetUpperBound(0)
                Catch ex As Exception
                    iDS = 0
                    ReDim Preserve WLS(A_Index).IsActive(0)
                End Try
                WLS(IR) = WLS(A_Index)
                ' Default names follow the row index; for example, a row added at index 2 gets
                ' "New wale2".
                WLS(IR).Name = "New wale" & IR
                WLS(IR).StartPT.N1 = 0
                WLS(IR).EndPT.N1 = 0
            Else
                ReDim Preserve WLS(A_Index).IsActive(0)
                WLS(IR).Name = "New wale" & IR
                WLS(IR).StartPT.N1 = 0
                WLS(IR).EndPT.N1 = 0
            End If

            iX = IR
            ' Fills every column from the new segment's defaults so the row matches what
            ' UpdateWaleSegments would show.
            DGR.Item(0, iX).Value = WLS(iX).Name
            DGR.Item(1, iX).Value = WLS(iX).WL_Index
            DGR.Item(2, iX).Value = Project3D.NODES(WLS(iX).N1).Name
            DGR.Item(3, iX).Value = Project3D.NODES(WLS(iX).N2).Name
            DGR.Item(4, iX).Value = WLS(iX).Z

            iWP = WLS(iX).WP_Index
            DGR.Item(5, iX).Value = iWP & ": " & Project3D.WallPerimeters(iWP).Name
            iSEG = WLS(iX).WS_Index
            Try
                DGR.Item(6, iX).Value = iSEG & ": " & Project3D.WallPerimeters(iWP).SEGS(iSEG).Name
            Catch ex As Exception
            End Try

            isUP = WLS(iX).SP_Index
            Try
                If isUP >= 0 Then
                    DGR.Item(7, iX).Value = isUP
                Else
                    DGR.Item(7, iX).Value = -1
                End If
            Catch ex As Exception
            End Try
            If WLS(iX).AutoZ = True Then
                DGR.Item(8, iX).Value = 1
            Else
                DGR.Item(8, iX).Value = 0
            End If
            If WLS(iX).UseWallSegment = True Then
                DGR.Item(9, iX).Value = 1
            Else
                DGR.Item(9, iX).Value = 0
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Only records the index; the list changes wait until the deletion has actually happened.
    ''' </summary>
    Private Sub DGR_RowsDELING(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGR.UserDeletingRow
        iDeletingRow = e.Row.Index
    End Sub
    ''' <summary>
    ''' Removes the deleted row's segment from WLS and its entry from iWalesOriginal together, so
    ''' both stay aligned with the grid rows.
    ''' </summary>
    Private Sub DGR_RowsDEL(sender As Object, e As DataGridViewRowEventArgs) Handles DGR.UserDeletedRow
        Dim iRR As Integer
        Dim iRU As Integer
        Dim tStr As String
        Dim jN As Integer
        Dim iG As Integer
        Try

            ' The row has left the grid by now; its index was taken while it was being deleted.
            iRR = iDeletingRow
            If iRR >= 0 Then

                jN = WLS.Count - 1
                ' Deleting the only segment resets both structures to empty rather than removing a
                ' single item.
                If iRR = 0 And jN = 0 Then
                    WLS.Clear()
                    iWalesOriginal = Nothing
                Else
                    WLS.RemoveAt(iRR)
                    ' REMOVE FROM BOTH arrAYS
                    Call Array_RemoveItem(iWalesOriginal, iRR)

                    ' The grid is rebuilt from WLS after a removal so rows and list indices match
                    ' again.
                    Call UpdateWaleSegments(DGR, WLS, Project3D)
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears the grid and writes one row per segment. Node columns show names, perimeter and
    ''' segment columns show "index: name", the support column shows the index or -1, and the two
    ''' flag columns show 1 or 0.
    ''' </summary>
    Private Sub UpdateWaleSegments(ByRef DG As DataGridView, ByRef WP As List(Of WaleSegment), ByRef p3 As Project3D_Deep)
        Dim iX, iWP, iWS, iSUP As Integer
        Dim row As DataRow
        Try

            DG.Rows.Clear()
            Dim jN As Integer = WP.Count - 1
            For iX = 0 To jN
                DG.Rows.Add(row)

                DG.Item(0, iX).Value = WP(iX).Name
                DG.Item(1, iX).Value = WP(iX).WL_Index
                DG.Item(2, iX).Value = p3.NODES(WP(iX).N1).Name
                DG.Item(3, iX).Value = p3.NODES(WP(iX).N2).Name
                DG.Item(4, iX).Value = WP(iX).Z

                iWP = WP(iX).WP_Index
                DG.Item(5, iX).Value = iWP & ": " & p3.WallPerimeters(iWP).Name
                iWS = WP(iX).WS_Index
                ' The segment and support cells each have their own Try, so a segment index
                ' outside the perimeter's SEGS leaves only that cell blank.
                Try
                    DG.Item(6, iX).Value = iWS & ": " & p3.WallPerimeters(iWP).SEGS(iWS).Name
                Catch ex As Exception
                End Try

                iSUP = WP(iX).SP_Index
                Try
                    If iSUP >= 0 Then
                        DG.Item(7, iX).Value = iSUP
                    Else
                        DG.Item(7, iX).Value = -1
                    End If
                Catch ex As Exception
                End Try
                If WP(iX).AutoZ = True Then
                    DG.Item(8, iX).Value = 1
                Else
                    DG.Item(8, iX).Value = 0
                End If
                If WP(iX).UseWallSegment = True Then
                    DG.Item(9, iX).Value = 1
                Else
                    DG.Item(9, iX).Value = 0
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the project's segments from the grid first, since the steps that follow work on
    ''' Project3D.WaleSegments. Hiding the form then ends ShowDialog in the constructor.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Dim p3 As Project3D_Deep
        GetValues = True
        Call GetWaleSegs(Project3D.WaleSegments, Project3D)

        Try
            ' Passes the original index arrays captured at load time along with the rebuilt lists,
            ' so the project can relate new positions to the old ones.
            Project3D.Examine3D_Items(Project3D.NODES, Project3D.NODES_VAR, iOriginal, iOriginalV, iPerOriginal, iWallPerOriginal, iSurOriginal, iWalesOriginal, Project3D.Perimeters3D, Project3D.Surfaces3D, Project3D.Struts3D, Project3D.WallPerimeters, Project3D.WaleSegments, False, False)
        Catch ex As Exception
        End Try
        Try
            ' Runs after the segment list has been rebuilt, so connection pruning sees the edited
            ' segments.
            SteelConnectionGenerator.RemoveNonMatchingConnections(Project3D.SteelConnections, Project3D.WaleSegments, Project3D.Struts3D)
        Catch ex As Exception

        End Try

        Project3D.RegenLowestStageLevels()
        Project3D.RegenViewLimitsNow = True
        Project3D.UpdateSupportsInModel(False)
        DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Replaces the contents of W with one new segment per grid row. Each field is parsed from its
    ''' cell, with a fixed fallback when parsing fails.
    ''' </summary>
    Private Sub GetWaleSegs(ByRef W As List(Of WaleSegment), ByRef P3 As Project3D_Deep)
        Dim iX As Integer
        Dim iY As Integer
        Dim jN As Integer
        ' Count minus 2 skips the new-row placeholder; for example, 4 visible rows including the
        ' placeholder give rows 0 to 2.
        jN = DGR.Rows.Count - 2
        Try
            Dim tStr As String
            Dim tI As Integer
            Dim iA As Integer
            Dim iB As Integer
            Dim jB As Integer
            ' Tags are saved by their old position before W is cleared, because rows that existed
            ' before look them up through iWalesOriginal.
            Dim oldtag(W.Count - 1) As String

            For iX = 0 To W.Count - 1
                oldtag(iX) = W(iX).Tag
            Next

            W.Clear()
            Dim iNByPass As Integer
            Dim inID As Integer
            For iX = 0 To jN
                ' Existing rows are created with (False, Nothing) and get their old Tag back,
                ' while added rows are created with (True, P3).
                If iWalesOriginal(iX) >= 0 Then
                    iNByPass = iWalesOriginal(iX)
                    W.Add(New WaleSegment(False, Nothing))
                    W(iX).Tag = oldtag(iNByPass)
                Else
                    W.Add(New WaleSegment(True, P3))
                End If

                Try
                    W(iX).Name = DGR.Item(0, iX).Value
                Catch ex As Exception
                    W(iX).Name = " "
                End Try
                Try
                    tStr = DGR.Item(1, iX).Value
                    iY = tStr.IndexOf(":")
                    ' The wale type cell may hold "index: name" or a bare number; both give the
                    ' number.
                    If iY >= 0 Then tStr = tStr.Substring(0, iY)
                    W(iX).WL_Index = CType(tStr, Integer)
                Catch ex As Exception
                End Try
                ' Node 1
                inID = 0
                ' Node names are matched to the first node with an equal name. If no node matches,
                ' StartPT.N1 keeps the value the new segment was created with.
                tStr = DGR.Item(2, iX).Value
                iB = P3.NODES.Count - 1
                For iY = 0 To iB
                    If tStr = P3.NODES(iY).Name Then
                        inID = iY
                        W(iX).StartPT.N1 = inID
                        Exit For
                    End If
                Next
                ' node 2
                inID = 0
                tStr = DGR.Item(3, iX).Value
                iB = P3.NODES.Count - 1
                For iY = 0 To iB
                    If tStr = P3.NODES(iY).Name Then
                        inID = iY
                        W(iX).EndPT.N1 = inID
                        Exit For
                    End If
                Next
                ' Fallbacks when a cell fails to parse are Z 0, perimeter 0, segment 0, support
                ' -1, AutoZ True and UseWallSegment False.
                Try
                    W(iX).Z = DGR.Item(4, iX).Value
                Catch ex As Exception
                    W(iX).Z = 0.0
                End Try
                Try
                    tStr = DGR.Item(5, iX).Value
                    iY = tStr.IndexOf(":")
                    tStr = tStr.Substring(0, iY)
                    W(iX).WP_Index = CType(tStr, Integer)
                Catch ex As Exception
                    W(iX).WP_Index = 0
                End Try

                Try
                    tStr = DGR.Item(6, iX).Value
                    iY = tStr.IndexOf(":")
                    tStr = tStr.Substring(0, iY)
                    W(iX).WS_Index = CType(tStr, Integer)
                Catch ex As Exception
                    W(iX).WS_Index = 0
                End Try
                Try
                    tStr = DGR.Item(7, iX).Value
                    W(iX).SP_Index = CType(tStr, Integer)
                Catch ex As Exception
                    W(iX).SP_Index = -1
                End Try

                Try
                    tStr = DGR.Item(8, iX).Value
                    iY = CType(tStr, Integer)
                    If iY = 1 Then W(iX).AutoZ = True Else W(iX).AutoZ = False
                Catch ex As Exception
                    W(iX).AutoZ = True
                End Try
                Try
                    tStr = DGR.Item(9, iX).Value
                    iY = CType(tStr, Integer)
                    If iY = 1 Then W(iX).UseWallSegment = True Else W(iX).UseWallSegment = False
                Catch ex As Exception
                    W(iX).UseWallSegment = False
                End Try

                ' UserActive and the activity flags come from WLS at the same row index, which
                ' relies on WLS being aligned with the grid rows.
                Try
                    W(iX).UserActive = WLS(iX).UserActive
                    tI = WLS(iX).IsActive.GetUpperBound(0)
                    ReDim Preserve W(iX).IsActive(tI)
                    For iY = 0 To tI
                        W(iX).IsActive(iY) = WLS(iX).IsActive(iY)
                    Next
                Catch ex As Exception
                End Try
            Next


        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Hides the form without calling GetWaleSegs, so Project3D.WaleSegments is not rebuilt from
    ''' the grid.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Stores the checkbox state on the segment of the grid's current row.
    ''' </summary>
    Private Sub CHK_UserAct_Validated(sender As Object, e As EventArgs) Handles CHK_userAct.Validated
        Try
            Dim iRow As Integer = DGR.CurrentRow.Index

            If iRow >= 0 Then
                WLS(iRow).UserActive = CHK_userAct.Checked
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the current row's IsActive from the activity grid, with one entry per data row,
    ''' excluding the placeholder.
    ''' </summary>
    Private Sub DGR_ACT_Validated(sender As Object, e As EventArgs) Handles DGR_ACT.Validated
        If DGR_ACT.Enabled = False Then Exit Sub
        Try
            Dim i, iSel, iRow, jN As Integer
            iRow = DGR.CurrentRow.Index
            jN = DGR_ACT.Rows.Count - 2
            If jN >= 0 Then
                ' ReDim without Preserve resets every entry to False, so a cell holding neither 0
                ' nor 1 leaves False. For example, 3 rows including the placeholder give
                ' IsActive(0 To 1).
                ReDim WLS(iRow).IsActive(jN)
                For i = 0 To jN

                    iSel = DGR_ACT.Item(0, i).Value

                    DGR_ACT.Rows(i).HeaderCell.Value = i.ToString()
                    If iSel = 0 Then
                        WLS(iRow).IsActive(i) = False
                    ElseIf iSel = 1 Then
                        WLS(iRow).IsActive(i) = True
                    End If
                Next
            Else
                ' With no data rows, the segment still gets a one-element array, whose entry is
                ' False.
                ReDim WLS(iRow).IsActive(0)
            End If
        Catch ex As Exception

        End Try


    End Sub

    'LOCALIZATION TOOLS
    Private Sub InitFormLocale()
        'insert user language translations
        Call MOD_Localization.InitFormLocale(Me)
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Voice output is turned off while the form is loaded and turned back on by the handler
        ' below once the form is hidden.
        MOD_DeepSpeech.VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If (Not Me.Visible) Then MOD_DeepSpeech.VoiceOffForForm = False
    End Sub
End Class
End Namespace
