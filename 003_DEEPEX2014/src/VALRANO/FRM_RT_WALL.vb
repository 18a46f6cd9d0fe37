' Provides the event handlers behind the retaining-wall editor, writing control values into the
' shared working wall Rtemp and into Project3D materials, then redrawing or calling GetTempWall.
' The wall type list and the general-type combo decide which tab pages and panels show. The pile,
' infill and block grids are rebuilt with one row per list item in list order, so a row index is
' used directly as the index into Rtemp.Piles, Rtemp.InfillZones or Rtemp.Blocks. Deleting a row
' takes two events: UserDeletingRow stores the index in iRowDeleting before UserDeletedRow reads
' it. Plan drawing goes through DrawAbutmentPlan, which draws nothing while Rtemp is Nothing or
' its AbutmentWidth is zero.
Imports System.Windows.Forms
Imports DEEPEX2014.MOD_Triedri
Imports DEEPEX2014.MODgraphs
Imports GMap.NET.MapProviders
Imports DEEPEX2014.MOD_Footings
Imports Microsoft.VisualBasic.FileIO
Imports DEEPEX2014.MOD_PileDesign
Imports DEEPEX2014.MOD_PILE_DEEPFND
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Solids
Imports DEEPEX2014.MOD_Abutments
Imports DEEPEX2014.Mod_2DGraphs
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_RT_WALL
Imports DEEPEX2014.MOD_Draw2DPlan
Imports DEEPEX2014.MOD_Draw2DAbutment
Imports DEEPEX2014.MOD_SegmentalBlock

Namespace DEEPEX2014
Partial Public Class FRM_RT_Wall
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the rebar in Rebars by the text shown in the combo and stores it as Rtemp.REB_Shrink;
    ''' a negative index means nothing is selected, and any exception leaves REB_Shrink as it was.
    ''' </summary>
    Private Sub CBX_Rshrink_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Rshrink.SelectedIndexChanged
        Try
            Dim i As Integer = CBX_Rshrink.SelectedIndex
            If i < 0 Then Exit Sub 'no selection
            Dim REBARNAME As String = CBX_Rshrink.Text
            Dim R As Rebar = RebarFrom(Rebars, REBARNAME)
            If Project3D.GeneralInfo.UnitSystem >= 2 Then
            End If

            Rtemp.REB_Shrink = R
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Each list is filled in its own Try, so a failure while filling the concrete list does not
    ''' stop the rebar steel list from being filled.
    ''' </summary>
    Private Sub UpdateMaterials1()
        Try
            UpdateMaterialList(CBX_ConcMat, Project3D.Concrete)
        Catch ex As Exception

        End Try
        Try
            UpdateMaterialList(CBX_RebarMat, Project3D.RebarSteel)
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' The combo index is used directly as an index into Project3D.Concrete, so the items must be
    ''' in the same order as that list. Unit weight and modulus are rounded to 3 decimals for
    ''' display (23.5631 shows as 23.563), while Fc and FcTP are shown as stored.
    ''' </summary>
    Private Sub CBX_ConcMat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ConcMat.SelectedIndexChanged
        Dim i As Integer = CBX_ConcMat.SelectedIndex
        If i < 0 Then
            Exit Sub
        End If

        CBX_Fc.Text = Project3D.Concrete(i).Fc
        TXT_gConc.Text = Math.Round(Project3D.Concrete(i).g, 3)
        TXT_FcTP.Text = Project3D.Concrete(i).FcTP
        TXT_Econc.Text = Math.Round(Project3D.Concrete(i).E, 3)


    End Sub
    ''' <summary>
    ''' Shows the first strength value, Ft(0), of the steel at the same index in
    ''' Project3D.RebarSteel.
    ''' </summary>
    Private Sub CBX_RebarMat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_RebarMat.SelectedIndexChanged
        Dim i As Integer = CBX_RebarMat.SelectedIndex
        If i < 0 Then
            Exit Sub
        End If
        CBX_fyRebar.Text = Project3D.RebarSteel(i).Ft(0)
    End Sub
    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)
    End Sub
    ''' <summary>
    ''' The first Select picks the tab layout for the chosen type: 14 shows only the blocks tab, 13
    ''' shows the user points tab and turns on useUserPTS, and every other type shows the dimension
    ''' group and the reinforcement tab. The second Select sets the five component check boxes from
    ''' the type number.
    ''' </summary>
    Private Sub ListViewType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListViewType.SelectedIndexChanged
        Dim A, N As Integer
        Dim bHasHeel As Boolean
        Dim bHasFRWall As Boolean
        Dim bHasBKWall As Boolean
        Dim bHasStem As Boolean
        Dim bHasToe As Boolean
        Try
            ' When no item is selected, SelectedIndices(0) throws, and the Catch leaves the form
            ' and Rtemp unchanged.
            N = ListViewType.SelectedIndices(0)

            Rtemp.Type = N
            Select Case N
                ' useUserPTS is not set for a block stack, so it keeps the value left by the
                ' previously selected type.
                Case 14 'BLOCK STACK
                    GRB_DIMS.Visible = False
                    If TBC_GEN.TabPages.Contains(TABPAGE_PTS) Then TBC_GEN.TabPages.Remove(TABPAGE_PTS)
                    If TBC_GEN.TabPages.Contains(TABPAGE_REINF) Then TBC_GEN.TabPages.Remove(TABPAGE_REINF)
                    If Not TBC_GEN.TabPages.Contains(TAB_BLOCKS) Then TBC_GEN.TabPages.Add(TAB_BLOCKS)

                Case 13  'user defined
                    GRB_DIMS.Visible = False

                    If Not TBC_GEN.TabPages.Contains(TABPAGE_PTS) Then TBC_GEN.TabPages.Add(TABPAGE_PTS)
                    If TBC_GEN.TabPages.Contains(TABPAGE_REINF) Then TBC_GEN.TabPages.Remove(TABPAGE_REINF)
                    If TBC_GEN.TabPages.Contains(TAB_BLOCKS) Then TBC_GEN.TabPages.Remove(TAB_BLOCKS)
                    Rtemp.useUserPTS = True
                Case Else
                    GRB_DIMS.Visible = True
                    If TBC_GEN.TabPages.Contains(TABPAGE_PTS) Then TBC_GEN.TabPages.Remove(TABPAGE_PTS)
                    If Not TBC_GEN.TabPages.Contains(TABPAGE_REINF) Then TBC_GEN.TabPages.Add(TABPAGE_REINF)
                    If TBC_GEN.TabPages.Contains(TAB_BLOCKS) Then TBC_GEN.TabPages.Remove(TAB_BLOCKS)
                    Rtemp.useUserPTS = False
                    Rtemp.Type = N
            End Select

            ' The flags start False and only the listed parts are set True. Type 9, for example,
            ' checks toe, stem and back wall and clears heel and front wall. Types 13 and 14 clear
            ' all five.
            A = N
            Select Case A
                Case 0
                    bHasHeel = True
                    bHasToe = True
                Case 1
                    bHasBKWall = True
                    bHasFRWall = True
                Case 2
                    bHasFRWall = True
                Case 3
                    bHasBKWall = True
                Case 4
                    bHasHeel = True
                    bHasToe = True
                    bHasBKWall = True
                    bHasFRWall = True
                Case 5
                    bHasHeel = True
                    bHasBKWall = True
                    bHasFRWall = True
                Case 6
                    bHasToe = True
                    bHasBKWall = True
                    bHasFRWall = True
                Case 7
                    bHasStem = True
                    bHasBKWall = True
                    bHasFRWall = True
                Case 8
                    bHasHeel = True
                    bHasStem = True
                    bHasFRWall = True
                Case 9
                    bHasToe = True
                    bHasStem = True
                    bHasBKWall = True
                Case 10
                    bHasHeel = True
                    bHasToe = True
                    bHasStem = True
                    bHasBKWall = True
                    bHasFRWall = True
                Case 11
                    bHasHeel = True
                    bHasStem = True
                    bHasBKWall = True
                    bHasFRWall = True
                Case 12
                    bHasToe = True
                    bHasStem = True
                    bHasBKWall = True
                    bHasFRWall = True
                Case 14
                    ' BLOCK STACK
            End Select
            CHK_UseHeel.Checked = bHasHeel
            CHK_UseToe.Checked = bHasToe
            CHK_Front_Wall.Checked = bHasFRWall
            CHK_BackWall.Checked = bHasBKWall
            CHK_Stem.Checked = bHasStem
            ' The image index is the type index, so ImageList1 needs an image for each type; if it
            ' does not, the exception is swallowed after the check boxes have already been set.
            PictureBox1.Image = ImageList1.Images(A)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Label20_Click(sender As Object, e As EventArgs) Handles Label20.Click
    End Sub

    ''' <summary>
    ''' Defaults are written only when the key is being switched on and Xk + Tk runs past B. With H
    ''' = 5 and B = 4 the new values are Yk = 1, Xk = 0.8 and Tk = 2.4, so Xk + Tk = 3.2 fits inside
    ''' B. If any of the three boxes fails to parse, nothing changes.
    ''' </summary>
    Private Sub CHK_UseKey_Click(sender As Object, e As EventArgs) Handles CHK_UseKey.Click

        If CHK_UseKey.Checked = True Then

            Dim dXk, dTk, dB As Double
            If Double.TryParse(TXT_Xk.Text, dXk) AndAlso Double.TryParse(TXT_Tk.Text, dTk) AndAlso Double.TryParse(TXT_B.Text, dB) AndAlso dXk + dTk > dB Then

                TXT_Yk.Text = Math.Round(CDbl(TXT_H.Text) / 5, 3)
                TXT_Xk.Text = Math.Round(CDbl(TXT_B.Text) / 5, 3)
                TXT_Tk.Text = Math.Round(CDbl(TXT_B.Text) / 2 + CDbl(TXT_B.Text) / 10, 3)
                ' GetTempWall runs after all three key boxes have been rewritten, so it sees the
                ' new values together.
                GetTempWall()


            End If


        End If
    End Sub
    ''' <summary>
    ''' Index 0 is the default wall, 1 a pier, 2 an abutment and 3 a quay wall, which is also an
    ''' abutment. The piles tab is inserted at position 1 for abutments and quay walls, and the
    ''' infill tab at position 2 only for quay walls. The Contains checks stop a page from being
    ''' added twice.
    ''' </summary>
    Private Sub CBX_GEN_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_GEN_TYPE.SelectedIndexChanged
        Dim bIsPier As Boolean = False
        Dim bIsAbut As Boolean = False
        Dim bIsQuayWall As Boolean = False
        Select Case CBX_GEN_TYPE.SelectedIndex
            Case 0
                'default
            Case 1
                bIsPier = True
            Case 2
                bIsAbut = True
            Case 3
                bIsAbut = True
                bIsQuayWall = True

                ' Focus moves to the width box because DrawAbutmentPlan draws nothing while
                ' AbutmentWidth is zero.
                If Rtemp IsNot Nothing Then
                    If Rtemp.AbutmentWidth = 0.0 Then
                        TXT_AbutmentWidth.Focus()
                    End If
                End If

        End Select

        PAN_PIER.Visible = bIsPier
        PAN_ABUT_WIDTH.Visible = bIsAbut


        If bIsAbut = True Then
            If Not Me.TabControl1.TabPages.Contains(Tab_Piles) Then Me.TabControl1.TabPages.Insert(1, Tab_Piles)
        Else
            If Me.TabControl1.TabPages.Contains(Tab_Piles) Then Me.TabControl1.TabPages.Remove(Tab_Piles)
        End If


        If bIsQuayWall = True Then
            If Not Me.TabControl1.TabPages.Contains(Tab_Infill) Then Me.TabControl1.TabPages.Insert(2, Tab_Infill)
        Else
            If Me.TabControl1.TabPages.Contains(Tab_Infill) Then Me.TabControl1.TabPages.Remove(Tab_Infill)
        End If

    End Sub


#Region "PILE GRID"

    ''' <summary>
    ''' Rebuilds the grid so that row i always shows F.Piles(i), which the edit, validate and delete
    ''' handlers rely on. With no piles it exits early, and the fixed-piles box keeps its current
    ''' visibility.
    ''' </summary>
    Private Sub UpdatePileGrid(ByRef F As RT_Wall, ByRef D As DataGridView)
        Dim i As Integer
        D.Rows.Clear()
        If F.Piles.Count = 0 Then Exit Sub
        For i = 0 To F.Piles.Count - 1
            D.Rows.Add()
            UpdatePileGridRow(F.Piles(i), D, i)

        Next

        CHK_PilesAreFixed.Visible = True
    End Sub
    ''' <summary>
    ''' The column order here (name, X, Y, length, rotation, angle, free length, Edit) must match
    ''' the column numbers used in DGV_PILES_CellContentClick and DGV_PILES_CellContentValidated.
    ''' </summary>
    Private Sub UpdatePileGridRow(ByRef P As FootingPile, ByRef D As DataGridView, ByRef iRow As Integer)

        D.Item(0, iRow).Value = P.MyPile.Name
        D.Item(1, iRow).Value = P.localX
        D.Item(2, iRow).Value = P.localY
        D.Item(3, iRow).Value = P.MyPile.GetLength
        D.Item(4, iRow).Value = P.localROT
        D.Item(5, iRow).Value = P.MyPile.Angle
        D.Item(6, iRow).Value = P.MyPile.LFree
        D.Item(7, iRow).Value = "Edit"
    End Sub
    Private Sub BTN_ADD_PILE_Click(sender As Object, e As EventArgs) Handles BTN_ADD_PILE.Click

        ' Default non-helical sections are created first if none exist, so the new pile has
        ' sections to use.
        If Project3D.NonHelicalSections.Count = 0 Then SetDefaultNonHelicalSections(Project3D.NonHelicalSections, Project3D.GeneralInfo)


        With Project3D
            ' The pile is sized for the number of stages in design section nDES. The wall path is
            ' recomputed before the row is shown, and a single row is appended instead of
            ' rebuilding the grid. The new row index equals the new last pile index only while the
            ' grid already holds one row per pile.
            Rtemp.AddPile(Project3D, .DesignSections(nDES).GetNumberOfStages)
            MOD_RT_WALL.Set_RT_WallPath(Rtemp, .DesignSections(nDES).Staging(0).MyWall, .DesignSections(nDES).ProjectInfo, Project3D)
            Dim nPile As Integer
            DGV_PILES.Rows.Add()
            nPile = Rtemp.Piles.Count - 1
            UpdatePileGridRow(Rtemp.Piles(nPile), DGV_PILES, nPile)

            CHK_PilesAreFixed.Visible = True

        End With


    End Sub

    ''' <summary>
    ''' Only the Edit column does anything. It opens the pile dialog on the pile object itself, and
    ''' if the dialog returns True the row and the plan are refreshed. bIsFixed is passed with its
    ''' default False. A header click gives row index -1, which throws inside the Try and is
    ''' ignored.
    ''' </summary>
    Private Sub DGV_PILES_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_PILES.CellContentClick
        Dim index = e.RowIndex
        Dim bIsFixed As Boolean
        Select Case e.ColumnIndex
            Case 0
            Case 1
            Case 2
            Case 3
            Case 7 'edit
                Try
                    Dim frmPileRecognizer As FRM_HelicalPileSupport = New FRM_HelicalPileSupport(Rtemp.Piles(index).MyPile.MyPile, 0, bIsFixed, nDesignSection, False, False, 0, Nothing, False)

                    If frmPileRecognizer.GetValues = True Then
                        UpdatePileGridRow(Rtemp.Piles(index), DGV_PILES, index)
                        DrawAbutmentPlan(PBX_PLAN)
                    End If
                Catch ex As Exception

                End Try
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Writes the edited cell back to the matching pile property by column number. After any column
    ''' it recomputes the wall path and redraws both the plan and the quay pictures.
    ''' </summary>
    Private Sub DGV_PILES_CellContentValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_PILES.CellValidated
        Dim i As Integer = e.RowIndex
        Dim dNewL As Double
        Dim dOldL As Double
        Dim Nli As Integer
        Select Case e.ColumnIndex

            Case 0
                Rtemp.Piles(i).MyPile.MyPile.Name = DGV_PILES.Item(0, i).Value
            Case 1
                Rtemp.Piles(i).localX = DGV_PILES.Item(1, i).Value
            Case 2
                Rtemp.Piles(i).localY = DGV_PILES.Item(2, i).Value
            ' A pile with one length segment is treated as helical, and both lengths are set to
            ' the new value. Otherwise the last segment changes by the difference: old 12, new 15
            ' and last Lf 4 gives Lf 7. Lfix is the new length minus the free length, floored at
            ' 0, so 15 with LFree 3 gives 12, and with LFree 20 gives 0.
            Case 3 'update Li[0]
                dNewL = DGV_PILES.Item(3, i).Value
                dOldL = Rtemp.Piles(i).MyPile.GetLength
                Nli = Rtemp.Piles(i).MyPile.MyPile.Li.Count - 1
                If Nli = 0 Then
                    'Helical Pile
                    Rtemp.Piles(i).MyPile.MyPile.Li(Nli).Lf = CSng(dNewL)
                    Rtemp.Piles(i).MyPile.MyPile.Li(Nli).dL = CSng(dNewL)
                Else
                    'Driven Piles
                    Rtemp.Piles(i).MyPile.MyPile.Li(Nli).Lf += (dNewL - dOldL)
                    Rtemp.Piles(i).MyPile.MyPile.Li(Nli).dL += (dNewL - dOldL)
                End If

                Rtemp.Piles(i).MyPile.MyPile.Lfix = Math.Max(dNewL - Rtemp.Piles(i).MyPile.LFree, 0)

            Case 4
                Rtemp.Piles(i).localROT = DGV_PILES.Item(4, i).Value
            Case 5
                Rtemp.Piles(i).MyPile.MyPile.Angle = DGV_PILES.Item(5, i).Value
            Case 6
                Rtemp.Piles(i).MyPile.MyPile.LFree = DGV_PILES.Item(6, i).Value
        End Select

        Dim F As Project3D_Deep = Project3D
        MOD_RT_WALL.Set_RT_WallPath(Rtemp, F.DesignSections(nDES).Staging(0).MyWall, F.DesignSections(nDES).ProjectInfo, F)
        DrawAbutmentPlan(PBX_PLAN)
        DrawAbutmentPlan(PBX_QUAY)
    End Sub
    ''' <summary>
    ''' The index of the row a user deletes from the piles, quay or blocks grid. UserDeletedRow
    ''' gives the row with index -1, as it has left the grid by then.
    ''' </summary>
    Private iRowDeleting As Integer = -1

    ''' <summary>
    ''' One handler serves all three grids and records the row index before the grid removes the
    ''' row, when the index is still valid.
    ''' </summary>
    Private Sub DGV_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_PILES.UserDeletingRow, DGV_QUAY.UserDeletingRow, DGV_Blocks.UserDeletingRow
        iRowDeleting = e.Row.Index
    End Sub

    Private Sub DVG_Piles_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_PILES.UserDeletedRow


    End Sub


    Private Sub DVG_Piles_UserDeletingRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_PILES.UserDeletedRow

        ' The index of the row being deleted picks the pile to remove, which keeps Piles in
        ' step with the grid rows. With no current row left the fixed-piles box is hidden.
        If Me.DGV_PILES.CurrentRow Is Nothing Then Me.CHK_PilesAreFixed.Visible = False

        Rtemp.Piles.RemoveAt(iRowDeleting)

    End Sub
    ''' <summary>
    ''' This handles Click, not CheckedChanged, so only a user click writes PilesAreFixed; setting
    ''' Checked from code leaves Rtemp unchanged.
    ''' </summary>
    Private Sub CHK_PilesAreFixed_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_PilesAreFixed.Click

        Rtemp.PilesAreFixed = CHK_PilesAreFixed.Checked
    End Sub
    ''' <summary>
    ''' The drawing window spans X from -B to 1.5B and Y symmetric at 1.2 times half of the larger
    ''' of the width and 3. With B = 4 and width 10 that is X -4..6 and Y ±6. The smaller of the two
    ''' pixel-per-unit ratios is used so both axes fit: a 400×300 box gives 40 and 25, so 25 is
    ''' used. MyN is passed on to DrawPlan.
    ''' </summary>
    Private Sub DrawAbutmentPlan(ByRef P As PictureBox, Optional ByRef MyN As Integer = 0)
        If Rtemp Is Nothing Then Exit Sub
        Dim DW As Bitmap
        Dim G As Graphics
        Dim GSp0 As GraphSetting

        If Rtemp.AbutmentWidth = 0 Then Exit Sub

        With GSp0
            .Xmin = -Rtemp.B
            .Xmax = Rtemp.B * 1.5
            .Ymax = 1.2 * (Math.Max(Rtemp.AbutmentWidth, 3) / 2)
            .Ymin = -.Ymax
        End With
        'Calculate Ratios
        Dim ratio1 As Double = P.Width / (GSp0.Xmax - GSp0.Xmin)
        Dim Ratio2 As Double = P.Height / (GSp0.Ymax - GSp0.Ymin)
        If Ratio2 < ratio1 Then ratio1 = Ratio2
        Call Plan_Scales(GSp0, 0, 0, ratio1, P.Width, P.Height)

        DW = New Bitmap(P.Width, P.Height)
        G = Graphics.FromImage(DW)
        ' Pile coordinates are reset from the origin and Rtemp.y(0) on every redraw, before
        ' DrawPlan draws them.
        Call Rtemp.ResetPileXYZ(0, 0, Rtemp.y(0), Project3D, 0)
        Call Rtemp.DrawPlan(G, GSp0, MyN, 0, 0, 0, 0, 0, Project3D.GeneralInfo, Project3D)
        G.Dispose()
        ' The old bitmap is disposed only after the new one is assigned, so the PictureBox never
        ' holds a disposed image.
        Dim oldImage As Image = P.Image
        P.Image = DW
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub


    ''' <summary>
    ''' INFILL GRID
    ''' </summary>
    Private Sub BTN_ADD_INFILL_ZONE_Click(sender As Object, e As EventArgs) Handles BTN_ADD_INFILL_ZONE.Click

        ' The zone is added only if the dialog confirms. Its row holds just "Edit", because the
        ' zone values are edited in the dialog and not in the grid.
        Dim FF As InfillZone = New InfillZone
        Dim frmInfill As FRM_InfillZone = New FRM_InfillZone(FF)
        If frmInfill.getVals = True Then
            Rtemp.InfillZones.Add(FF)
            DGV_QUAY.Rows.Add()
            Dim Nrow As Integer = DGV_QUAY.Rows.Count - 1
            DGV_QUAY.Item(0, Nrow).Value = "Edit"
            DrawAbutmentPlan(PBX_PLAN)
            DrawAbutmentPlan(PBX_QUAY)
        End If
    End Sub
    ''' <summary>
    ''' The dialog receives the list element itself, so confirmed edits are already in Rtemp and
    ''' only a redraw is needed. Header clicks (row -1) are ignored.
    ''' </summary>
    Private Sub DGV_QUAY_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_QUAY.CellContentClick
        Dim iRow As Integer = e.RowIndex
        If iRow < 0 Then Exit Sub
        Select Case e.ColumnIndex
            Case 0 'edit
                Dim frmInfill As FRM_InfillZone = New FRM_InfillZone(Rtemp.InfillZones(iRow))
                If frmInfill.getVals = True Then
                    DrawAbutmentPlan(PBX_PLAN)
                    DrawAbutmentPlan(PBX_QUAY)
                End If
            Case Else
        End Select

    End Sub
    Private Sub DGV_QUAY_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_QUAY.UserDeletedRow

        ' The stored index is reset at once, so a later delete event without a fresh
        ' UserDeletingRow cannot remove a second zone. If RemoveAt fails, the exception is
        ' swallowed.
        Dim i As Integer = iRowDeleting
        iRowDeleting = -1

        If i < 0 Then Exit Sub

        Try
            Rtemp.InfillZones.RemoveAt(i)
        Catch ex As Exception

        End Try

    End Sub
    Private Sub UpdateInfillZoneGrid(ByRef R As RT_Wall)
        DGV_QUAY.Rows.Clear()
        Dim I As Integer = -1
        For Each x As InfillZone In R.InfillZones
            DGV_QUAY.Rows.Add()
            I += 1
            DGV_QUAY.Item(0, I).Value = "Edit"
        Next
    End Sub
    ''' <summary>
    ''' Copies the counts and wall, floor and ceiling thicknesses from the text boxes into Rtemp. It
    ''' then replaces all zones with the Nx by Ny pattern that SetNumberOfBoxes lays out over Ts and
    ''' AbutmentWidth. The list is cleared first, so the new zones replace the old ones instead of
    ''' being appended.
    ''' </summary>
    Private Sub BTN_GEN_INFILL_RECT_PAT_Click(sender As Object, e As EventArgs) Handles BTN_GEN_INFILL_RECT_PAT.Click
        Dim Xs As Double = Rtemp.Xs
        Dim TS As Double = Rtemp.Ts
        Dim AbutmentWidth As Double = Rtemp.AbutmentWidth
        Dim listOfZones As List(Of InfillZone) = New List(Of InfillZone)
        Rtemp.Quay_Nx = CInt(TXT_NX_INFILL.Text)
        Rtemp.Quay_Ny = CInt(TXT_NY_INFILL.Text)
        Rtemp.Quay_TwallExternal = CDbl(TXT_QUAY_T_EXTERNAL.Text)
        Rtemp.Quay_TwallInternal = CDbl(TXT_QUAY_T_INTERNAL.Text)
        Rtemp.Quay_Tfloor = CDbl(TXT_INFILL_FLOOR_T.Text)
        Rtemp.Quay_Tceiling = CDbl(TXT_INFILL_CEILING_T.Text)

        Rtemp.InfillZones.Clear()
        listOfZones = InfillZone.SetNumberOfBoxes(Rtemp.Quay_Nx, Rtemp.Quay_Ny, Rtemp.Quay_TwallExternal, Rtemp.Quay_TwallInternal, 0, 0, TS, AbutmentWidth, Rtemp.Quay_Tceiling, Rtemp.Quay_Tfloor)
        Rtemp.InfillZones.AddRange(listOfZones)
        UpdateInfillZoneGrid(Rtemp)
        DrawAbutmentPlan(PBX_PLAN)
        DrawAbutmentPlan(PBX_QUAY)
    End Sub

    ''' <summary>
    ''' CheckedChanged only shows or hides the panel. The Click handler below writes UseCap, so
    ''' setting Checked from code shows the panel without changing Rtemp.
    ''' </summary>
    Private Sub CHK_Use_CAP_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Use_CAP.CheckedChanged
        PAN_CAP.Visible = CHK_Use_CAP.Checked
    End Sub

    Private Sub CHK_Use_CAP_Click(sender As Object, e As EventArgs) Handles CHK_Use_CAP.Click
        Rtemp.UseCap = CHK_Use_CAP.Checked
        GetTempWall()
    End Sub

    ''' <summary>
    ''' Like the other cap and cope boxes, this clears any error mark, stores the parsed value in
    ''' Rtemp and rebuilds the wall with GetTempWall.
    ''' </summary>
    Private Sub TXT_H1_CAP_Validated(sender As Object, e As EventArgs) Handles TXT_h1_CAP.Validated
        ErrorProvider1.SetError(sender, "")

        Rtemp.h1_cap = CDbl(TXT_h1_CAP.Text)

        GetTempWall()
    End Sub

    Private Sub TXT_H2_CAP_Validated(sender As Object, e As EventArgs) Handles TXT_h2_CAP.Validated

        ErrorProvider1.SetError(sender, "")

        Rtemp.h2_cap = CDbl(TXT_h2_CAP.Text)

        GetTempWall()
    End Sub

    Private Sub TXT_l1_CAP_Validated(sender As Object, e As EventArgs) Handles TXT_L1_CAP.Validated
        ErrorProvider1.SetError(sender, "")

        Rtemp.L1_cap = CDbl(TXT_L1_CAP.Text)

        GetTempWall()
    End Sub

    Private Sub TXT_l2_CAP_Validated(sender As Object, e As EventArgs) Handles TXT_L2_CAP.Validated

        ErrorProvider1.SetError(sender, "")

        Rtemp.L2_cap = CDbl(TXT_L2_CAP.Text)
        GetTempWall()
    End Sub


    ''' <summary>
    ''' Works like the cap pair: visibility follows CheckedChanged, while only a click writes
    ''' CopeTop and rebuilds.
    ''' </summary>
    Private Sub CHK_CopeTop_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_CopeTop.CheckedChanged
        PAN_COPE.Visible = CHK_CopeTop.Checked
    End Sub

    Private Sub CHK_CopeTop_Click(sender As Object, e As EventArgs) Handles CHK_CopeTop.Click
        Rtemp.CopeTop = CHK_CopeTop.Checked
        GetTempWall()
    End Sub

    Private Sub TXT_Hcope_Validated(sender As Object, e As EventArgs) Handles TXT_Hcope.Validated

        ErrorProvider1.SetError(sender, "")
        Rtemp.Hcope = CDbl(TXT_Hcope.Text)
        GetTempWall()

    End Sub

    Private Sub TXT_Anglecope_Validated(sender As Object, e As EventArgs) Handles TXT_AngleCope.Validated
        ErrorProvider1.SetError(sender, "")

        Rtemp.AngleCope = CDbl(TXT_AngleCope.Text)
        GetTempWall()
    End Sub


    ''' <summary>
    ''' Rebuilds the grid with one row per block in Rtemp.Blocks order, with the Edit link in column
    ''' 8.
    ''' </summary>
    Private Sub Update_BlockList(ByRef r As RT_Wall, ByRef D As DataGridView)
        D.Rows.Clear()
        Dim I As Integer = -1
        For Each B As SegmentalBlock In r.Blocks
            D.Rows.Add()
            I += 1
            D.Item(0, I).Value = B.h
            D.Item(1, I).Value = B.b
            D.Item(2, I).Value = B.Btop
            D.Item(3, I).Value = B.Offset
            D.Item(4, I).Value = B.OffsetTop
            D.Item(5, I).Value = B.gamma
            D.Item(6, I).Value = B.PHI
            D.Item(7, I).Value = B.ShearKeyCap
            D.Item(8, I).Value = "Edit"
        Next
    End Sub

    ''' <summary>
    ''' The first existing block is cloned as the template. With no blocks, the template is B wide,
    ''' 2.0 high with gamma 0.14 for unit system 0 or 1, or 0.5 high with gamma at 90% of the first
    ''' concrete's unit weight for higher systems (g = 24 gives 21.6), rounded to RoundF + 1
    ''' decimals.
    ''' </summary>
    Private Sub BTN_BLOCKS_AUTOGEN_Click(sender As Object, e As EventArgs) Handles BTN_BLOCKS_AUTOGEN.Click

        Dim BlockMain As SegmentalBlock = New SegmentalBlock
        If Rtemp.Blocks.Count > 0 Then
            BlockMain = Rtemp.Blocks(0).Clone
        Else
            'default dimensions
            BlockMain.b = Rtemp.B
            BlockMain.Btop = BlockMain.b
            BlockMain.h = 2.0
            BlockMain.gamma = 0.14
            If Project3D.GeneralInfo.UnitSystem > 1 Then
                BlockMain.h = 0.5
                BlockMain.gamma = Math.Round(0.9 * Project3D.Concrete(0).g, Project3D.GeneralInfo.RoundF + 1)
            End If

        End If

        Rtemp.AutoGenBlockList(BlockMain, False)

        ' After generation, H is the sum of the block heights (three 0.5 blocks give 1.5) and B is
        ' the first block's width. Both are shown on the form before the reinforcement is reset,
        ' the grid is refilled and GetTempWall runs.
        Rtemp.H = 0
        For Each bi As SegmentalBlock In Rtemp.Blocks
            Rtemp.H += bi.h
        Next
        TXT_H.Text = CStr(Rtemp.H)
        Rtemp.B = Rtemp.Blocks(0).b
        TXT_B.Text = CStr(Rtemp.B)
        Rtemp.SetAllReinforcementAndSelectBar(Project3D.GeneralInfo)
        Update_BlockList(Rtemp, DGV_Blocks)
        GetTempWall()
    End Sub
#End Region

End Class
End Namespace
