' Keeps the footing editor form in step with the footing being edited, tempFT. The slab strip grid
' DGV_R maps row index to the same index in tempFT.SlabStrips: edits, added rows and deleted rows
' are applied to that list, and UpdateDVG_SlabStripRow writes a strip back into its row. The pile
' grid buttons copy values from the first pile row to the other piles, both in the model and in
' the grid. The material choice shows either the concrete or the steel panel and adds or removes
' TabPage4 to match.
Namespace DEEPEX2014
Partial Class FRM_Footing
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills row i with a fixed column layout. Columns 0-3 hold the two end points, 4 the width and
    ''' 5 the pile flag. Columns 6-9 hold text taken only from the first segment, Strips(0). Column
    ''' 10 holds "Edit", which DGV_R_CellClick acts on. Row i must already exist in D.
    ''' </summary>
    Private Sub UpdateDVG_SlabStripRow(ByRef D As DataGridView, ByRef i As Integer, ByRef o As MOD_SlabStrip.SlabStrip)


        D.Item(0, i).Value = o.N1.X
        D.Item(1, i).Value = o.N1.Y
        D.Item(2, i).Value = o.N2.X
        D.Item(3, i).Value = o.N2.Y
        D.Item(4, i).Value = o.Width
        D.Item(5, i).Value = o.IsPileStrip
        ' A strip with no segments shows "N/A" for its required reinforcement instead of keeping
        ' the previous text in the cell.
        Dim s As String = "N/A"
        If o.Strips.Count > 0 Then
            s = o.Strips(0).GetReinfDescribeTop(MOD_3D_Project.Project3D.GeneralInfo)
        End If

        D.Item(6, i).Value = s

        s = "N/A"
        If o.Strips.Count > 0 Then
            s = o.Strips(0).GetReinfDescribebot(MOD_3D_Project.Project3D.GeneralInfo)
        End If
        D.Item(7, i).Value = s

        If o.Strips.Count > 0 Then
            D.Item(8, i).Value = o.Strips(0).GetPlacedReinforcementDescribeTop
            D.Item(9, i).Value = o.Strips(0).GetPlacedReinforcementDescribeBottom
        Else
            D.Item(8, i).Value = " "
            D.Item(9, i).Value = " "
        End If

        D.Item(10, i).Value = "Edit"

    End Sub

    ''' <summary>
    ''' Index 0 is concrete and index 1 is steel; any other index changes nothing. The Contains
    ''' checks keep TabPage4 from being added twice or removed when it is absent. When re-added, the
    ''' page goes to the end of the tab list.
    ''' </summary>
    Private Sub CBX_MaterialType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_MaterialType.SelectedIndexChanged
        Select Case CBX_MaterialType.SelectedIndex

            Case 0
                'concrete
                PAN_CONC.Visible = True
                PAN_STEEL.Visible = False

                If TabControl1.TabPages.Contains(TabPage4) = False Then
                    TabControl1.TabPages.Add(TabPage4)
                End If


            Case 1
                'steel
                PAN_CONC.Visible = False
                PAN_STEEL.Visible = True

                If TabControl1.TabPages.Contains(TabPage4) = True Then
                    TabControl1.TabPages.Remove(TabPage4)
                End If


        End Select

    End Sub


    ''' <summary>
    ''' Writes the validated cell back into the strip at the same index, so the grid row order must
    ''' match the order of tempFT.SlabStrips. Header rows and rows past the end of the list, such as
    ''' the empty new row, are ignored.
    ''' </summary>
    Private Sub DGV_R_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_R.CellValidated

        If e.RowIndex < 0 Then Exit Sub
        Dim i As Integer
        i = e.RowIndex
        If i > tempFT.SlabStrips.Count - 1 Then Exit Sub

        Dim T As MOD_SlabStrip.SlabStrip
        T = tempFT.SlabStrips(i)
        Select Case e.ColumnIndex

            Case 0
                Dim d As Double
                d = DGV_R.Item(e.ColumnIndex, e.RowIndex).Value
                T.N1.X = d
            Case 1
                Dim d As Double
                d = DGV_R.Item(e.ColumnIndex, e.RowIndex).Value
                T.N1.Y = d
            Case 2
                Dim d As Double
                d = DGV_R.Item(e.ColumnIndex, e.RowIndex).Value
                T.N2.X = d
            Case 3
                Dim d As Double
                d = DGV_R.Item(e.ColumnIndex, e.RowIndex).Value
                T.N2.Y = d

            Case 4
                Dim d As Double
                d = DGV_R.Item(e.ColumnIndex, e.RowIndex).Value
                T.Width = d

            Case 5

                Dim d As Integer
                d = DGV_R.Item(e.ColumnIndex, e.RowIndex).Value
                ' Only the value 1 or -1 (Boolean True) marks a pile strip; every other value clears it.
                If d = 1 OrElse d = -1 Then
                    T.IsPileStrip = True
                Else
                    T.IsPileStrip = False
                End If


            ' Column 10 is the Edit button, which DGV_R_CellClick handles; no value is written
            ' back for it.
            Case 10


        End Select


    End Sub

    ''' <summary>
    ''' Removes the strip at the deleted row's index before the grid drops the row, which keeps
    ''' later row indexes aligned with the list. Any exception from RemoveAt is caught and ignored,
    ''' and the row is still deleted from the grid.
    ''' </summary>
    Private Sub DGV_R_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_R.UserDeletingRow

        Dim i As Integer
        i = e.Row.Index

        Try

            tempFT.SlabStrips.RemoveAt(i)


        Catch ex As Exception

        End Try

    End Sub

    Private Sub BTN_REGEN_PLACED_R_Click(sender As Object, e As EventArgs) Handles BTN_REGEN_PLACED_R.Click
        ' Regenerating the cap bars can change every strip's reinforcement, so the whole grid is
        ' redrawn rather than one row.
        Call MOD_SlabStripGenerator.SlabStripGenerator.GenerateFootingCapBars(tempFT, MOD_3D_Project.Project3D.GeneralInfo)

        Call UpdateDVG_SlabStrips(DGV_R, tempFT)

    End Sub

    Private Sub CHK_SideWalls_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_SideWalls.CheckedChanged
        GRB_SIDE_WALLS.Visible = CHK_SideWalls.Checked
    End Sub

    ''' <summary>
    ''' Adds a new strip for the row the user started. If the last existing strip has a segment, its
    ''' top and bottom reinforcement sets are copied to the new strip, so the user does not re-enter
    ''' them. Otherwise the new strip has no segments and its row shows "N/A".
    ''' </summary>
    Private Sub DGV_R_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_R.UserAddedRow

        Dim iST As New MOD_SlabStrip.SlabStrip
        Dim i As Integer

        If tempFT.SlabStrips.Count > 0 Then
            Dim x As Integer
            x = tempFT.SlabStrips.Count - 1
            With tempFT.SlabStrips(x)
                If .Strips.Count > 0 Then
                    ' The target segment has to exist before the reinforcement sets can be cloned
                    ' into it.
                    iST.Strips.Add(New MOD_SlabStrip.SlabStripSegment)
                    .Strips(0).CloneBotReinforcementSetTo(iST.Strips(0))
                    .Strips(0).CloneTopReinforcementSetTo(iST.Strips(0))


                End If


            End With
        End If


        tempFT.SlabStrips.Add(iST)
        i = tempFT.SlabStrips.Count - 1

        Call UpdateDVG_SlabStripRow(DGV_R, i, tempFT.SlabStrips(i))

    End Sub

    ''' <summary>
    ''' Any exception, from ValidateNumber or from converting the text to Double, cancels the focus
    ''' change and shows its message next to the box. Only a value that converts is stored as
    ''' PileCapWidthUser.
    ''' </summary>
    Private Sub TXT_PileStripWidth_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_PileStripSize.Validating

        Try
            Call ValidateNumber(sender)



            Dim d As Double
            d = sender.Text

            Dim D2 As Double
            D2 = CDbl(sender.Text)


            tempFT.PreferredReinforcements.PileCapWidthUser = D2


        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)

        End Try


    End Sub

    ''' <summary>
    ''' Takes the value in row 0, column 3, as the tip elevation and applies it to piles 1 onward;
    ''' pile 0 is left unchanged. Column 3 of those rows is then refreshed with each pile's length
    ''' from GetLength.
    ''' </summary>
    Private Sub BTN_MATCH_PILE_LENGTHS_Click(sender As Object, e As EventArgs) Handles BTN_MATCH_PILE_LENGTHS.Click

        If tempFT.Piles.Count > 1 Then

            Dim TipElevation As Double

            TipElevation = DGV_PILES.Item(3, 0).Value

            For p1 As Integer = 1 To tempFT.Piles.Count - 1
                Call UpdatePileLength(tempFT.Piles(p1), TipElevation)

            Next

            For p1 As Integer = 1 To tempFT.Piles.Count - 1
                DGV_PILES.Item(3, p1).Value = tempFT.Piles(p1).MyPile.MyPile.GetLength

            Next

        End If


    End Sub

    ''' <summary>
    ''' Copies the embedment and header plate settings from the first grid row to every pile. Column
    ''' positions are found from the column objects, so reordering the columns does not break it.
    ''' The model loop starts at 0 and the grid loop at 1, because row 0 already shows these values.
    ''' If a conversion fails, the rest is skipped silently, and piles already updated keep their
    ''' new values.
    ''' </summary>
    Private Sub BTN_MATCH_EMBED_Click(sender As Object, e As EventArgs) Handles BTN_MATCH_EMBED.Click

        If tempFT.Piles.Count > 1 Then

            Dim mEmd As Integer
            Dim mPH As Integer
            Dim mPHB As Integer
            Dim mPHT As Integer

            mEmd = DGV_PILES.Columns.IndexOf(COL_Embed)
            mPH = DGV_PILES.Columns.IndexOf(CHK_USE_PLATE)
            mPHB = DGV_PILES.Columns.IndexOf(COL_PLATE_B)
            mPHT = DGV_PILES.Columns.IndexOf(COL_PLATE_T)

            Try

                Dim D1 As Double
                Dim UsePH As Boolean = False
                Dim CPHB As Double
                Dim CPHT As Double

                D1 = DGV_PILES.Item(mEmd, 0).Value
                If DGV_PILES.Item(mPH, 0).Value = "True" Then UsePH = True
                CPHB = DGV_PILES.Item(mPHB, 0).Value
                CPHT = DGV_PILES.Item(mPHT, 0).Value

                For p1 As Integer = 0 To tempFT.Piles.Count - 1
                    tempFT.Piles(p1).EmbedmentIntoCap = D1
                    tempFT.Piles(p1).UseHeaderPlate = UsePH
                    tempFT.Piles(p1).PlateB = CPHB
                    tempFT.Piles(p1).PlateT = CPHT

                Next

                For p1 As Integer = 1 To DGV_PILES.Rows.Count - 1
                    DGV_PILES.Item(mEmd, p1).Value = D1
                    DGV_PILES.Item(mPH, p1).Value = UsePH
                    DGV_PILES.Item(mPHB, p1).Value = CPHB
                    DGV_PILES.Item(mPHT, p1).Value = CPHT

                Next


            Catch ex As Exception

            End Try


        End If

    End Sub

    ''' <summary>
    ''' Opens the strip editor only for the Edit column and a row that has a strip. The row is
    ''' redrawn only when GetVals returns True.
    ''' </summary>
    Private Sub DGV_R_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_R.CellClick

        If e.ColumnIndex = 10 Then
            If e.RowIndex < 0 OrElse e.RowIndex > tempFT.SlabStrips.Count - 1 Then Exit Sub
            Dim FRM As New FRM_SlabStrip(tempFT.SlabStrips(e.RowIndex))
            If FRM.GetVals = True Then
                Call UpdateDVG_SlabStripRow(DGV_R, e.RowIndex, tempFT.SlabStrips(e.RowIndex))
            End If
        End If

    End Sub
End Class
End Namespace
