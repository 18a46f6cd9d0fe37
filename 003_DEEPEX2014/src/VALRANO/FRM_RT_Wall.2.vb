' Edits a retaining wall's segmental blocks, drainage galleries and piles on the working object
' Rtemp, keeping the block grid, text boxes and gallery list in step with it. Each block edit,
' addition or deletion recomputes the wall height as the sum of block heights and the base width
' from the first block, then calls GetTempWall. The auto-generate button builds the whole block
' list from a template block and the height typed in the wizard box. The gallery list's selected
' index chooses which gallery the drain text boxes show and write back to. A pile button copies
' the first pile's installation settings and sections onto every other pile.
Imports System.ComponentModel
Imports System.Math
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Public Class FRM_RT_Wall
    Inherits System.Windows.Forms.Form


#Region "Blocks"
    Private Sub DGV_Blocks_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Blocks.CellValidated
        ' The grid row index is used directly as the Blocks index, so grid rows must stay in the
        ' same order as Rtemp.Blocks.
        Dim i As Integer = e.RowIndex
        '"H (m)", "b (m)", "btop (m)", "offset (m)", "offset top(m)", "γ (kN/cu.m)", "φ (deg)", "_ShearCap", ""
        Select Case e.ColumnIndex
            Case 0
                Rtemp.Blocks(i).h = DGV_Blocks.Item(0, i).Value
                ' A height of zero or less is reset to 1 in both the model and the cell, so the
                ' height sum never takes a non-positive block.
                If Rtemp.Blocks(i).h <= 0.0 Then
                    Rtemp.Blocks(i).h = 1.0
                    DGV_Blocks.Item(0, i).Value = 1
                End If
            Case 1
                Rtemp.Blocks(i).b = DGV_Blocks.Item(1, i).Value
                If Rtemp.Blocks(i).b <= 0.0 Then
                    Rtemp.Blocks(i).b = 1.0
                    DGV_Blocks.Item(1, i).Value = 1
                End If
            Case 2
                Rtemp.Blocks(i).Btop = DGV_Blocks.Item(2, i).Value
            Case 3
                Rtemp.Blocks(i).Offset = DGV_Blocks.Item(3, i).Value
            Case 4
                Rtemp.Blocks(i).OffsetTop = DGV_Blocks.Item(4, i).Value
            Case 5
                Rtemp.Blocks(i).gamma = DGV_Blocks.Item(5, i).Value
            Case 6
                Rtemp.Blocks(i).PHI = DGV_Blocks.Item(6, i).Value
            Case 7
                Rtemp.Blocks(i).ShearKeyCap = DGV_Blocks.Item(7, i).Value
            ' Column 8 holds the copes button handled in CellContentClick, so it has no value to
            ' store here.
            Case 8

        End Select

        ' Heights are summed from scratch, e.g. blocks of 2, 2 and 1.5 give H = 5.5, shown in
        ' TXT_H.
        Rtemp.H = 0.0
        For Each B As MOD_SegmentalBlock.SegmentalBlock In Rtemp.Blocks
            Rtemp.H += B.h
        Next
        TXT_H.Text = Rtemp.H

        ' The edited row is a block, so Blocks has at least one item here.
        Rtemp.B = Rtemp.Blocks.Item(0).b
        GetTempWall()

    End Sub
    Private Sub BTN_ADD_NEW_BLOCK_Click(sender As Object, e As EventArgs) Handles BTN_ADD_NEW_BLOCK.Click
        Dim btmp As New MOD_SegmentalBlock.SegmentalBlock
        If Rtemp.Blocks.Count > 0 Then
            Dim jtemp As Integer = Rtemp.Blocks.Count - 1

            ' A new block starts from the last block's values, so the wall grows upward with
            ' matching properties.
            btmp = Rtemp.Blocks.Item(jtemp).Clone
        Else
            btmp.b = Rtemp.B
            btmp.h = 2.0
            btmp.gamma = 0.14
            btmp.Btop = Rtemp.B
            ' For any unit system ranked above SI_kN_m, the defaults change: h = 0.5, and gamma is
            ' 0.9 times the first concrete's g, rounded to RoundF + 1 digits. For example, g =
            ' 0.15 with RoundF = 2 gives 0.135.
            If Project3D.GeneralInfo.UnitSystem > enumUnitSystem.SI_kN_m Then
                btmp.h = 0.5
                btmp.gamma = Math.Round(0.9 * Project3D.Concrete(0).g, Project3D.GeneralInfo.RoundF + 1)
            End If
        End If
        Rtemp.Blocks.Add(btmp)
        Rtemp.H = 0.0
        For Each B As MOD_SegmentalBlock.SegmentalBlock In Rtemp.Blocks
            Rtemp.H += B.h
        Next
        TXT_H.Text = Rtemp.H
        Rtemp.B = Rtemp.Blocks.Item(0).b
        TXT_B.Text = Rtemp.B
        Update_BlockList(Rtemp, DGV_Blocks)
        GetTempWall()

    End Sub

    Private Sub dgv_blocks_row_Deleted(ByVal sender As Object, e As DataGridViewRowEventArgs) Handles DGV_Blocks.UserDeletedRow
        ' The deleted row's index, taken before deletion; the current row is gone or another one.
        Dim iTemp As Integer = iRowDeleting
        ' Clearing the stored index to -1 makes a later event without a fresh index exit at the
        ' next check.
        iRowDeleting = -1
        If iTemp < 0 Then Exit Sub
        Rtemp.Blocks.RemoveAt(iTemp)

        Rtemp.H = 0.0
        For Each B As MOD_SegmentalBlock.SegmentalBlock In Rtemp.Blocks
            Rtemp.H += B.h
        Next
        TXT_H.Text = Rtemp.H
        ' When the last block is deleted, B keeps its previous value, because there is no first
        ' block to read.
        If Rtemp.Blocks.Count > 0 Then Rtemp.B = Rtemp.Blocks.Item(0).b
        TXT_B.Text = Rtemp.B
        GetTempWall()
    End Sub

    Private Sub DGV_Blocks_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Blocks.CellContentClick
        Dim i As Integer = e.RowIndex
        Dim j As Integer = e.ColumnIndex
        ' Only the button column opens the copes form for that row's block.
        If j = 8 Then
            Dim frm As New FRM_RT_WALL_COPES(Rtemp.Blocks(i))
            GetTempWall()
        End If
    End Sub
    Private Sub DGR_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DGR.DataError

    End Sub
#End Region
    Private Sub BTN_GEN_AUTOSEGMENTAL_PEIRAEUS_Click(sender As Object, e As EventArgs) Handles BTN_GEN_AUTOSEGMENTAL_PEIRAEUS.Click
        Dim btmp As New MOD_SegmentalBlock.SegmentalBlock
        ' Non-numeric text is flagged on the box, and no block is changed.
        Try
            ' The typed height is stored in Rtemp.H before generation. A conversion failure leaves
            ' the existing blocks untouched.
            Rtemp.H = CDbl(TXT_HwallWiz.Text)
            ErrorProvider1.SetError(TXT_HwallWiz, "")
        Catch ex As Exception
            ErrorProvider1.SetError(TXT_HwallWiz, ex.Message)
            Exit Sub
        End Try
        If Rtemp.Blocks.Count > 0 Then
            Dim jtemp As Integer = 0

            ' The template is the first (bottom) block, unlike the add button, which copies the
            ' last block.
            btmp = Rtemp.Blocks.Item(jtemp).Clone
        Else
            btmp.b = Rtemp.B
            btmp.h = 5.0
            btmp.gamma = 0.14
            btmp.Btop = Rtemp.B
            If Project3D.GeneralInfo.UnitSystem > enumUnitSystem.SI_kN_m Then
                btmp.h = 0.5
                btmp.gamma = Math.Round(0.9 * Project3D.Concrete(0).g, Project3D.GeneralInfo.RoundF + 1)
            End If
        End If
        ' The third argument is 40% of the template width, e.g. b = 3 gives 1.2.
        Rtemp.AutoGenBlockListPeiraeus(btmp, Project3D.GeneralInfo, 0.4 * btmp.b)
        TXT_H.Text = Rtemp.H
        TXT_B.Text = Rtemp.B
        ' Reinforcement is set after the new blocks exist, and the grid is then refilled from the
        ' model.
        Rtemp.SetAllReinforcementAndSelectBar(Project3D.GeneralInfo)
        Update_BlockList(Rtemp, DGV_Blocks)
        GetTempWall()
    End Sub
#Region "Drains"
    Private Sub UpdateDrainsList(ByRef r As MOD_RT_WALL.RT_Wall)
        For Each g As MOD_RT_WALL.DrainageGallery In r.Galleries
            ' The list shows each gallery's x rounded to 3 digits. List position i stands for
            ' Galleries(i) in every handler below.
            LST_GAL.Items.Add(Math.Round(g.x, 3))
        Next
        If r.Galleries.Count > 0 Then
            ' Selecting the first entry raises SelectedIndexChanged, which fills the drain boxes.
            LST_GAL.SelectedIndex = 0
        End If
    End Sub
    Private Sub UpdateGalleriesFRM(ByRef g As MOD_RT_WALL.DrainageGallery)
        TXT_DRAIN_R.Text = g.r
        TXT_DRAIN_X.Text = g.x
        TXT_DRAIN_y.Text = g.y
        UpdateGalleriesXbase(g, DGV_DRAIN_XBASE)
    End Sub
    Private Sub UpdateGalleriesXbase(ByRef g As MOD_RT_WALL.DrainageGallery, ByRef D As DataGridView)
        ' The grid is rebuilt with one row per xBase value. The counter i points at the row just
        ' added.
        D.Rows.Clear()
        Dim i As Integer = -1
        Dim d1 As Double
        For Each d1 In g.xBase
            D.Rows.Add()
            i += 1
            D.Item(0, i).Value = d1
        Next
    End Sub
    Private Sub BTN_DRAIN_ADD_Click(sender As Object, e As EventArgs) Handles BTN_DRAIN_ADD.Click
        Dim Gtemp As New MOD_RT_WALL.DrainageGallery
        Gtemp.x = 0.0
        ' The default depth is a third of the wall height to one decimal, e.g. H = 7 gives 2.3.
        Gtemp.y = Math.Round(Rtemp.H / 3.0, 1)
        Gtemp.r = 5.0
        If Project3D.GeneralInfo.UnitSystem > enumUnitSystem.SI_kN_m Then
            Gtemp.r = 1.5
        End If
        ' Each new gallery starts with a single base position of 0.
        Gtemp.xBase.Add(0.0)
        Rtemp.Galleries.Add(Gtemp)
        ' The new list entry is the 1-based gallery count, so its position still matches
        ' Galleries.
        LST_GAL.Items.Add(Rtemp.Galleries.Count.ToString)
    End Sub

    Private Sub BTN_DRAIN_DEL_Click(sender As Object, e As EventArgs) Handles BTN_DRAIN_DEL.Click
        Dim i As Integer = LST_GAL.SelectedIndex
        If i < 0 Then Exit Sub
        Rtemp.Galleries.RemoveAt(i)
        ' Removing at the same index from the model and the list keeps their positions aligned.
        LST_GAL.Items.RemoveAt(i)
    End Sub

    Private Sub LST_GAL_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_GAL.SelectedIndexChanged
        Dim i As Integer = LST_GAL.SelectedIndex
        If i < 0 Then Exit Sub
        UpdateGalleriesFRM(Rtemp.Galleries.Item(i))
    End Sub

    Private Sub TXT_DRAIN_XValidating(sender As Object, e As CancelEventArgs) Handles TXT_DRAIN_X.Validating
        Dim i As Integer = LST_GAL.SelectedIndex
        Dim x As Double
        If i < 0 Then Exit Sub
        Try
            ' Any exception from the check or from CDbl cancels validation, which keeps focus in
            ' the box and shows the message, while the gallery keeps its old value.
            ValidateNumber(sender)
            x = CDbl(sender.Text)
            Rtemp.Galleries(i).x = x
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
            Exit Sub
        End Try
    End Sub

    Private Sub TXT_DRAIN_YValidating(sender As Object, e As CancelEventArgs) Handles TXT_DRAIN_y.Validating
        Dim i As Integer = LST_GAL.SelectedIndex
        Dim y As Double
        If i < 0 Then Exit Sub
        Try
            ValidateNumber(sender)
            y = CDbl(sender.Text)
            Rtemp.Galleries(i).y = y
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
            Exit Sub
        End Try
    End Sub

    Private Sub TXT_DRAIN_RValidating(sender As Object, e As CancelEventArgs) Handles TXT_DRAIN_R.Validating
        Dim i As Integer = LST_GAL.SelectedIndex
        Dim r As Double
        If i < 0 Then Exit Sub
        Try
            ' The radius must pass the positive-number check, unlike x and y.
            ValidatePositiveNumber(sender)
            r = CDbl(sender.Text)
            Rtemp.Galleries(i).r = r
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
            Exit Sub
        End Try
    End Sub

    Private Sub BTN_MATCH_ALL_PILES_Click(sender As Object, e As EventArgs) Handles BTN_MATCH_ALL_PILES.Click
        If Rtemp.Piles Is Nothing Then Exit Sub
        If Rtemp.Piles.Count <= 1 Then Exit Sub
        ' Pile 0 is the source, so copying starts at index 1, and with fewer than two piles there
        ' is nothing to copy.
        For i As Integer = 1 To Rtemp.Piles.Count - 1
            Rtemp.Piles.Item(i).MyPile.MyPile.PileInstallMethod = Rtemp.Piles.Item(0).MyPile.MyPile.PileInstallMethod
            Rtemp.Piles.Item(i).MyPile.MyPile.Lfix = Rtemp.Piles.Item(0).MyPile.Lfix
            Rtemp.Piles.Item(i).MyPile.MyPile.Lfree = Rtemp.Piles.Item(0).MyPile.Lfree
            ' Each target pile gets a new list of cloned sections, so it never holds pile 0's list
            ' object.
            Rtemp.Piles.Item(i).MyPile.MyPile.Li = New List(Of MOD_Lsection.Lsection)
            For Each L As MOD_Lsection.Lsection In Rtemp.Piles.Item(0).MyPile.MyPile.Li
                Rtemp.Piles.Item(i).MyPile.MyPile.Li.Add(L.clone)
            Next
        Next

    End Sub
#End Region

End Class

End Namespace
