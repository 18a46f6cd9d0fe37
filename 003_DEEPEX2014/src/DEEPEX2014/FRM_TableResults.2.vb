' Shows a design's result tables and lets the user copy them or compute resultant forces between
' two elevations. The design section, wall and stage combo boxes index into Project3D, and every
' handler reads them again when it runs. Right-clicking a grid stores that grid's Tag on the copy
' menu item, and the copy handler then uses that Tag to choose which grid goes to the clipboard.
' Pile tables appear only for walls whose RT_Wal has GeneralType 2. The envelope tables are built
' from a stage range chosen in two combo boxes. Most handlers swallow errors, so a failed step
' leaves the grid or text box empty or unchanged.
Namespace DEEPEX2014
Partial Public Class FRM_TableResults
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Result boxes for the force calculations: the fields ending in 1 are filled by
    ''' Btn_CalcLeft_Click and those ending in 2 by Btn_CalcRight_Click, while TXT_WaveL and
    ''' TXT_WaveR hold the wave force for each side.
    ''' </summary>
    Dim WithEvents Txt_Water2 As Elegant.Ui.TextBox
    Dim WithEvents Txt_EQ2 As Elegant.Ui.TextBox
    Dim WithEvents Txt_Surch2 As Elegant.Ui.TextBox
    Dim WithEvents Txt_Soil2 As Elegant.Ui.TextBox
    Dim WithEvents Txt_Water1 As Elegant.Ui.TextBox
    Dim WithEvents Txt_EQ1 As Elegant.Ui.TextBox
    Dim WithEvents Txt_Surch1 As Elegant.Ui.TextBox
    Dim WithEvents Txt_Soil1 As Elegant.Ui.TextBox
    Dim WithEvents TXT_WaveL As Elegant.Ui.TextBox
    Dim WithEvents TXT_WaveR As Elegant.Ui.TextBox


    ''' <summary>
    ''' Copies the selection of the grid whose Tag DGR_Rclick stored on this menu item. Tags 1 to 6
    ''' and 9 each map to one grid, and any other Tag copies nothing. Exceptions are caught and
    ''' ignored, so a failed copy leaves the clipboard as it was.
    ''' </summary>
    Private Sub CopyTableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyTableToolStripMenuItem.Click
        Dim ColCount, rowCount, i, j, k As Integer

        Try
            Select Case CInt(sender.Tag)


                Case 1
                    ColCount = DGR.Columns.Count - 1
                    rowCount = DGR.Rows.Count
                    Dim MyPropRank(ColCount, rowCount) As String
                    For i = 0 To ColCount
                        MyPropRank(i, 0) = DGR.Columns(i).HeaderText
                        For j = 0 To rowCount - 1
                            k = j + 1
                            MyPropRank(i, k) = DGR.Item(i, j).ToString
                        Next
                    Next
                    ' GetClipboardContent takes only the grid's currently selected cells, and the
                    ' True argument keeps the data on the clipboard after the application exits.
                    Clipboard.SetDataObject(DGR.GetClipboardContent(), True)
                Case 2
                    ColCount = DGR_Supports.Columns.Count - 1
                    rowCount = DGR_Supports.Rows.Count
                    Dim MyPropRank(ColCount, rowCount) As String
                    For i = 0 To ColCount
                        MyPropRank(i, 0) = DGR_Supports.Columns(i).HeaderText
                        For j = 0 To rowCount - 1
                            k = j + 1
                            MyPropRank(i, k) = DGR_Supports.Item(i, j).ToString
                        Next
                    Next
                    Clipboard.SetDataObject(DGR_Supports.GetClipboardContent(), True)
                Case 3
                    Clipboard.SetDataObject(DGR_SliceResults.GetClipboardContent(), True)
                Case 4
                    Clipboard.SetDataObject(DGR_WE.GetClipboardContent(), True)
                Case 5
                    Clipboard.SetDataObject(DGRenvelope.GetClipboardContent(), True)
                Case 6
                    Clipboard.SetDataObject(DGV_DZ.GetClipboardContent(), True)

                Case 9
                    Clipboard.SetDataObject(DGV_ENV_CUSTOM.GetClipboardContent(), True)



            End Select
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' One handler serves several grids, and only a right click opens the menu. The sender's Tag is
    ''' passed to the copy menu item so that the next copy acts on the grid that was clicked.
    ''' </summary>
    Private Sub DGR_Rclick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGR.MouseClick, DGR_Supports.MouseClick, DGRenvelope.Click, DGV_DZ.Click, DGR_SliceResults.Click, DGR_WE.MouseClick, DGV_ENV_CUSTOM.Click
        If e.Button = MouseButtons.Right Then
            ' e.Location is relative to the clicked grid, but the menu is shown relative to the
            ' form, so the point is only shifted down by a fixed 80 pixels.
            Dim Pnt As Point = e.Location
            Pnt.Y = Pnt.Y + 80
            CopyTableToolStripMenuItem.Tag = sender.Tag

            CNTM_Right.Show(Me, Pnt)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the wall table when the checkbox changes. Negative combo indices fall back to 0, an
    ''' out-of-range wall falls back to 0, and an out-of-range stage is capped at the stage count;
    ''' for example, stage index 7 with 5 stages becomes 5.
    ''' </summary>
    Private Sub CHK_PerUL_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_PerUL.CheckedChanged

        Try
            Dim iDS As Integer = CBX_DS.SelectedIndex
            If iDS < 0 Then
                iDS = 0
            End If

            Dim iWall As Integer = CBX_Wall.SelectedIndex
            If iWall < 0 Then
                iWall = 0
            End If
            If iWall > Project3D.DesignSections(iDS).GetNumberOfWalls Then
                iWall = 0
            End If
            Dim iStage As Integer = CBX_StageN.SelectedIndex
            If iStage < 0 Then
                iStage = 0
            End If
            If iStage > Project3D.DesignSections(iDS).GetNumberOfStages Then
                iStage = Project3D.DesignSections(iDS).GetNumberOfStages
            End If

            ' The inner Try keeps a failure in UpdateTableW1 from reaching the user; the outer Try
            ' covers the index lookups.
            Try
                UpdateTableW1(Project3D.DesignSections(iDS), iWall, iStage, iDS, MyReports(0), Project3D)

            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Localizes the form's own controls first, then each context menu item, using the form name as
    ''' the key.
    ''' </summary>
    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)
        Dim theItem As ToolStripMenuItem
        For Each theItem In CNTM_Right.Items
            Call InitToolMenuItem(theItem, Me.Name)
        Next
    End Sub

    ''' <summary>
    ''' With no wall element selected the handler returns without refreshing. Otherwise it clamps
    ''' the section, wall and stage indices the same way as CHK_PerUL_CheckedChanged and rebuilds
    ''' the same table.
    ''' </summary>
    Private Sub CBX_WallElement_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WallElement.SelectedIndexChanged
        Try
            Dim iDS As Integer = CBX_DS.SelectedIndex
            If iDS < 0 Then
                iDS = 0
            End If

            Dim iW As Integer = CBX_Wall.SelectedIndex
            If iW < 0 Then
                iW = 0
            End If
            Dim iWE As Integer = CBX_WallElement.SelectedIndex
            If iWE < 0 Then
                Exit Sub
            End If

            Dim iST As Integer = CBX_StageN.SelectedIndex
            If iST < 0 Then
                iST = 0
            End If
            If iST > Project3D.DesignSections(iDS).GetNumberOfStages Then
                iST = Project3D.DesignSections(iDS).GetNumberOfStages
            End If

            Try
                UpdateTableW1(Project3D.DesignSections(iDS), iW, iST, iDS, MyReports(0), Project3D)

            Catch ex As Exception

            End Try


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Computes the left-side soil, surcharge, water, earthquake and wave forces between the two
    ''' elevations typed by the user. Any error, such as text that will not convert to Double, jumps
    ''' to L0 and leaves the boxes as they were at that point.
    ''' </summary>
    Private Sub Btn_CalcLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_CalcLeft.Click
        On Error GoTo L0
        Dim iDS As Integer

        Dim iW As Integer = CBX_Wall.SelectedIndex
        If iW < 0 Then
            iW = 0
        End If
        Dim iST As Integer = CBX_StageN.SelectedIndex
        iDS = CBX_DS.SelectedIndex
        Dim L1 As Double
        ' The text is converted to Double implicitly, so an empty or non-numeric entry raises an
        ' error and control goes to L0.
        L1 = Txt_FirstLeft.Text
        Dim L2 As Double
        L2 = Txt_SecLeft.Text
        Dim i1, i2 As Integer
        ' Each elevation is turned into an index into the wall results, and the pair (i1, i2)
        ' gives the span over which each force is summed.
        i1 = MOD_Walls.Find_iAtEL(Project3D.DesignSections(iDS).Staging(iW).Wres, L1)
        i2 = MOD_Walls.Find_iAtEL(Project3D.DesignSections(iDS).Staging(iW).Wres, L2)
        Dim wallBTmelev As Double
        ' Wall 0 reads the active wall bottom from Staging(0), and every other wall index reads it
        ' from Staging(1).
        If iW = 0 Then
            wallBTmelev = Project3D.DesignSections(iDS).Staging(0).S(iST).WallBottomActive
        Else
            wallBTmelev = Project3D.DesignSections(iDS).Staging(1).S(iST).WallBottomActive
        End If

        ' The boxes are first set to "N/C", so if a force call fails, the boxes not yet filled
        ' keep that text. TXT_WaveL is not reset and keeps its previous value.
        Txt_Soil1.Text = "N/C"
        Txt_Surch1.Text = "N/C"
        Txt_Water1.Text = "N/C"
        Txt_EQ1.Text = "N/C"

        ' Side argument 0 selects the left side. Each result is rounded to two decimals, so
        ' 123.456 is shown as 123.46.
        Txt_Soil1.Text = Math.Round(SoilForceOnWallSide(Project3D.DesignSections(iDS).Staging(iW).Wres, iST, i1, i2, , 0, , wallBTmelev), 2)
        Txt_Surch1.Text = Math.Round(SurchargeForceOnWallSide(Project3D.DesignSections(iDS).Staging(iW).Wres, iST, i1, i2, , 0, , wallBTmelev), 2)
        Txt_Water1.Text = Math.Round(WaterForceOnWallSide(Project3D.DesignSections(iDS).Staging(iW).Wres, iST, i1, i2, , 0, , wallBTmelev), 2)
        Txt_EQ1.Text = Math.Round(EQForceOnWallSide(Project3D.DesignSections(iDS).Staging(iW).Wres, iST, i1, i2, , 0, , wallBTmelev), 2)
        TXT_WaveL.Text = Math.Round(WaveForceOnWallSide(Project3D.DesignSections(iDS).Staging(iW).Wres, iST, i1, i2, , 0, , wallBTmelev), 2)

L0:
    End Sub

    ''' <summary>
    ''' Right-side counterpart of Btn_CalcLeft_Click. The stage index is not clamped, so with no
    ''' stage selected the S(iST) lookup raises an error and jumps to L0 before any box changes.
    ''' </summary>
    Private Sub Btn_CalcRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_CalcRight.Click
        On Error GoTo L0
        Dim iDS As Integer
        iDS = CBX_DS.SelectedIndex

        Dim iW As Integer = CBX_Wall.SelectedIndex
        Dim L1 As Double
        L1 = Txt_FirstRight.Text
        Dim L2 As Double
        L2 = Txt_SecRight.Text

        Dim i1, i2, iST As Integer
        Dim wallBTmelev As Double

        iDS = CBX_DS.SelectedIndex
        If iDS < 0 Then
            iDS = 0
        End If

        iW = CBX_Wall.SelectedIndex
        If iW < 0 Then
            iW = 0
        End If
        i1 = MOD_Walls.Find_iAtEL(Project3D.DesignSections(iDS).Staging(iW).Wres, L1)
        i2 = MOD_Walls.Find_iAtEL(Project3D.DesignSections(iDS).Staging(iW).Wres, L2)

        iST = CBX_StageN.SelectedIndex
        Dim iSide As Integer
        ' The surcharge force uses the stage's DR_Side value as its side, while the soil, water,
        ' earthquake and wave forces use side 1.
        iSide = Project3D.DesignSections(iDS).Staging(iW).S(iST).DR_Side
        Txt_Soil2.Text = "N/C"
        Txt_Surch2.Text = "N/C"
        Txt_Water2.Text = "N/C"
        Txt_EQ2.Text = "N/C"


        Txt_Soil2.Text = Math.Round(SoilForceOnWallSide(Project3D.DesignSections(iDS).Staging(iW).Wres, iST, i1, i2, , 1, , wallBTmelev), 2)
        Txt_Surch2.Text = Math.Round(SurchargeForceOnWallSide(Project3D.DesignSections(iDS).Staging(iW).Wres, iST, i1, i2, , iSide, , wallBTmelev), 2)
        Txt_Water2.Text = Math.Round(WaterForceOnWallSide(Project3D.DesignSections(iDS).Staging(iW).Wres, iST, i1, i2, , 1, , wallBTmelev), 2)
        Txt_EQ2.Text = Math.Round(EQForceOnWallSide(Project3D.DesignSections(iDS).Staging(iW).Wres, iST, i1, i2, , 1, , wallBTmelev), 2)
        TXT_WaveR.Text = Math.Round(WaveForceOnWallSide(Project3D.DesignSections(iDS).Staging(iW).Wres, iST, i1, i2, , 1, , wallBTmelev), 2)

L0:
    End Sub

    Private Sub DGR_Rclick(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    ''' <summary>
    ''' Load runs once per form instance, so the flag is set to True only on the first display.
    ''' </summary>
    Public Sub Form_loading(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'SET SPEECH OFF FOR THIS FORM
        VoiceOffForForm = True

    End Sub
    ''' <summary>
    ''' Only the change to hidden resets the flag; showing the form again does not set it back to
    ''' True.
    ''' </summary>
    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible = False Then
            'set speech on for this form
            VoiceOffForForm = False
        End If
    End Sub

    Private Sub CBX_PILE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_PILE.SelectedIndexChanged
        Call UpdatePileRes()
    End Sub

    ''' <summary>
    ''' Refreshes both pile grids from the same pile, section, wall and stage selection. Each
    ''' refresh checks for itself whether the wall has pile results.
    ''' </summary>
    Private Sub UpdatePileRes()
        Call UpdatePileResSP()
        Call UpdatePileLatRes()
    End Sub

    ' ==============================================================================
    ' METHOD: UpdatePileResSP
    ' CATEGORY: GRAPHICAL
    ' PURPOSE: Updates the Pile Results DataGridView with data from the selected pile.
    ' MECHANISM:
    ' 1. Retrieves selected pile index, design section index, and wall index.
    ' 2. Checks if wall uses Helical Pile (RT_Wal.GeneralType = 2).
    ' 3. Generates a stress point table (navalues) for the pile.
    ' 4. Populates the DGV_PILES DataGridView with this data.
    ' ==============================================================================
    Private Sub UpdatePileResSP()
        Dim iPile As Integer
        iPile = CBX_PILE.SelectedIndex
        If iPile < 0 Then Exit Sub

        Dim iDS As Integer
        iDS = CBX_DS.SelectedIndex

        Dim AA(,) As String
        Dim iWall As Integer
        iWall = CBX_Wall.SelectedIndex

        Dim iStage As Integer
        iStage = CBX_StageN.SelectedIndex

        If iStage < 0 Then Exit Sub

        ' Returns unless this wall is modelled as an RT wall, because only RT walls carry pile
        ' results.
        If Project3D.DesignSections(iDS).UseRT_Wall(iWall) = False Then Exit Sub
        If Project3D.DesignSections(iDS).Staging(iWall).RT_Wal.GeneralType <> 2 Then Exit Sub

        With Project3D.DesignSections(iDS).Staging(iWall).RT_Wal.MyResults.PileRES(iPile)



            ' The stress points for the selected stage index are used, together with the pile
            ' definition at the same pile index.
            .GenerateStressPointTable(.StressPoints(iStage), AA, True, Project3D.GeneralInfo, Project3D.DesignSections(iDS).Staging(iWall).RT_Wal.Piles(iPile).MyPile.MyPile)
            ' Existing columns are removed so that columns from an earlier pile or stage do not
            ' stay in the grid when it is rebuilt.
            DGV_PILES.Columns.Clear()
            Call GenerateGridFromString(DGV_PILES, AA, True, False)

        End With


    End Sub

    ' ==============================================================================
    ' METHOD: UpdatePileLatRes
    ' CATEGORY: GRAPHICAL
    ' PURPOSE: Updates the Lateral Pile Results DataGridView.
    ' MECHANISM:
    ' 1. Retrieves selected pile index and stage index.
    ' 2. Generates a lateral analysis point results table for the pile.
    ' 3. Populates the DGV_PILES_LAT DataGridView.
    ' ==============================================================================
    Private Sub UpdatePileLatRes()
        Dim iPile As Integer
        iPile = CBX_PILE.SelectedIndex
        If iPile < 0 Then Exit Sub

        Dim iDS As Integer
        iDS = CBX_DS.SelectedIndex

        Dim AA(,) As String
        Dim iWall As Integer
        iWall = CBX_Wall.SelectedIndex

        Dim iStage As Integer
        iStage = CBX_StageN.SelectedIndex

        If iStage < 0 Then Exit Sub

        If Project3D.DesignSections(iDS).UseRT_Wall(iWall) = False Then Exit Sub
        If Project3D.DesignSections(iDS).Staging(iWall).RT_Wal.GeneralType <> 2 Then Exit Sub

        With Project3D.DesignSections(iDS).Staging(iWall).RT_Wal.MyResults.PileRES(iPile)

            ' Unlike the stress-point table, this call also receives the stage index itself.
            .GenerateLateralAnalysisPointResultsTable(.StressPoints(iStage), AA, True, Project3D.GeneralInfo, iStage)
            ' Old columns are cleared before the grid is rebuilt from AA.
            DGV_PILES_LAT.Columns.Clear()
            Call GenerateGridFromString(DGV_PILES_LAT, AA, True, False)
        End With

    End Sub

    ' ==============================================================================
    ' METHOD: BTN_GEN_ENV_Click
    ' CATEGORY: GRAPHICAL
    ' PURPOSE: Generates and displays the custom envelope table (Min/Max at each elevation).
    ' MECHANISM:
    ' 1. clear tables.
    ' 2. Determines selected Design Section, Wall, and Stage indices.
    ' 3. Calls WallResults.GenerateEnvelopeCustomTable to compute Min/Max values.
    ' 4. Populates DGV_ENV_CUSTOM with the resulting 2D string array.
    ' ==============================================================================
    Private Sub BTN_GEN_ENV_Click(sender As Object, e As EventArgs) Handles BTN_GEN_ENV.Click
        ' The grid is cleared and made read-only before anything is computed, so if an exception
        ' is swallowed further on, the user sees an empty grid rather than stale values.
        Try
            DGV_ENV_CUSTOM.Rows.Clear()
            DGV_ENV_CUSTOM.Columns.Clear()
            DGV_ENV_CUSTOM.AllowUserToDeleteRows = False
            DGV_ENV_CUSTOM.AllowUserToAddRows = False
            DGV_ENV_CUSTOM.ReadOnly = True
            Dim iDS As Integer
            iDS = CBX_DS.SelectedIndex

            Dim iW As Integer
            iW = CBX_Wall.SelectedIndex

            Dim ST1, ST2 As Integer
            ' ST1 and ST2 set the stage range that the envelope is taken over, and the two unit
            ' and ultimate checkboxes choose how the values are reported.
            ST1 = CBX_ST1.SelectedIndex
            ST2 = CBX_ST2.SelectedIndex

            Dim AA(,) As String
            AA = Project3D.DesignSections(iDS).Staging(iW).Wres.GenerateEnvelopeCustomTable(ST1, ST2, Project3D.GeneralInfo, CHK_ReportUnitL.Checked, CHK_GenUltimateEnvelope.Checked, Project3D.DesignSections(iDS))
            Call GenerateGridFromString(DGV_ENV_CUSTOM, AA, True, True)
            DGV_ENV_CUSTOM.RowHeadersVisible = True
        Catch ex As Exception

        End Try
    End Sub

    ' ==============================================================================
    ' METHOD: BTN_GEN_SUPELEM_Click
    ' CATEGORY: GRAPHICAL
    ' PURPOSE: Generates the envelope results table for a specific or all Support Elements.
    ' MECHANISM:
    ' 1. Checks Design Section and Support Element selection.
    ' 2. Calls SupportElement.GenerateEnvelopeResultsForListOfElements or HelicalPileResult custom table.
    ' 3. Populates DGV_SUPELEMENT.
    ' ==============================================================================
    Private Sub BTN_GEN_SUPELEM_Click(sender As Object, e As EventArgs) Handles BTN_GEN_SUPELEM_ENVELOPE.Click
        ' The grid is cleared and locked first, so any swallowed exception leaves it empty.
        Try
            DGV_SUPELEMENT.Rows.Clear()
            DGV_SUPELEMENT.Columns.Clear()
            DGV_SUPELEMENT.AllowUserToDeleteRows = False
            DGV_SUPELEMENT.AllowUserToAddRows = False
            DGV_SUPELEMENT.ReadOnly = True
            Dim iDS As Integer
            iDS = CBX_DS.SelectedIndex

            Dim iSup As Integer
            iSup = CBX_SUPELEMENT.SelectedIndex

            Dim ST1, ST2 As Integer
            ST1 = CBX_SUPELEM_ST1.SelectedIndex
            ST2 = CBX_SUPELEM_ST2.SelectedIndex

            Dim AA(,) As String
            ' With "all" checked, the envelope is built over every support element in the section
            ' and the single-element selection is ignored. Otherwise only the element at iSup is
            ' used, and no selection leads to an exception that is caught.
            If CHK_SUPELEM_ALL.Checked = True Then
                AA = SupportElement.GenerateEnvelopeResultsForListOfElements(Project3D.DesignSections(iDS).SupportElements, ST1, ST2, Project3D.GeneralInfo, CHK_SUPELEM_ULT_ENV.Checked, Project3D.DesignSections(iDS))
            Else
                AA = Project3D.DesignSections(iDS).SupportElements(iSup).MyRes.GenerateEnvelopeCustomTable(ST1, ST2, Project3D.GeneralInfo, CHK_SUPELEM_ULT_ENV.Checked, Project3D.DesignSections(iDS))
            End If
            Call GenerateGridFromString(DGV_SUPELEMENT, AA, True, True)
            DGV_SUPELEMENT.RowHeadersVisible = True

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies the whole support element envelope grid through the shared clipboard helper, not just
    ''' a context menu selection.
    ''' </summary>
    Private Sub BTN_COPY_DGR_SUPELEM_Click(sender As Object, e As EventArgs) Handles BTN_COPY_DGR_SUPELEM.Click
        Call CopyDataGridToClipBoard1(DGV_SUPELEMENT)
    End Sub

    ''' <summary>
    ''' Same helper as the support element copy, applied to the custom envelope grid.
    ''' </summary>
    Private Sub BTN_COPY_ENV_Click(sender As Object, e As EventArgs) Handles BTN_COPY_ENV.Click
        Call CopyDataGridToClipBoard1(DGV_ENV_CUSTOM)

    End Sub

End Class
End Namespace
