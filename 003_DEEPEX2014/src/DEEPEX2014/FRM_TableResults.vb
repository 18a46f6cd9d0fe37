' Fills read-only result grids for the design section, wall and stage picked in the combo boxes.
' Each selection handler reads those indexes, forces them into range and calls UpdateTableW1.
' UpdateTableW1 clears the grids, has generators fill a two-dimensional string array, and copies
' that array into each grid. The design-section handler also rebuilds the wall, stage,
' wall-element and support-element lists. Almost every step sits in its own empty Catch, so a
' table that fails stays empty or keeps old content while the others still update.
Namespace DEEPEX2014
Partial Public Class FRM_TableResults
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These four boxes are filled from the chosen stage's WallTopActive and WallBottomActive
    ''' values. The left and right pairs always get the same values.
    ''' </summary>
    Private WithEvents Txt_SecRight As Elegant.Ui.TextBox
    Private WithEvents Txt_FirstRight As Elegant.Ui.TextBox
    Private WithEvents Txt_SecLeft As Elegant.Ui.TextBox
    Private WithEvents Txt_FirstLeft As Elegant.Ui.TextBox

    ''' <summary>
    ''' nW picks the Staging entry used for the wall results and the settlement table, iST picks the
    ''' stage, and ndes is passed on to the FE tables. Every generator returns a string array
    ''' str(column, row). Entries 0 and 1 of the second index form a two-line column header, and
    ''' entries from 2 upward are data rows.
    ''' </summary>
    Private Sub UpdateTableW1(ByRef DS As DesignSection, ByRef nW As Integer, ByRef iST As Integer, ByRef ndes As Integer, ByRef myRep As PrintReport, ByRef P3 As Project3D_Deep)

        Dim header As String
        Dim row As String()


        ' Each clear has its own Try so that one failing grid cannot stop the others being reset.
        ' DGR_SliceResults and DGR_WE rows are cleared further down, and DGV_FEMs is not cleared
        ' here.
        Try
            DGR.Columns.Clear()
        Catch ex As Exception
        End Try
        Try
            DGR.Rows.Clear()
        Catch ex As Exception
        End Try
        Try
            DGR_Supports.Columns.Clear()
        Catch ex As Exception
        End Try
        Try
            DGR_Supports.Rows.Clear()
        Catch ex As Exception
        End Try
        Try
            DGR_WE.Columns.Clear()
        Catch ex As Exception
        End Try
        Try
            DGRenvelope.Columns.Clear()
        Catch ex As Exception
        End Try
        Try
            DGRenvelope.Rows.Clear()
        Catch ex As Exception
        End Try

        Try
            DGV_FEMd.Columns.Clear()
        Catch ex As Exception
        End Try
        Try
            DGV_FEMd.Rows.Clear()
        Catch ex As Exception
        End Try

        ' str is shared by every table below and is refilled by each generator in turn.
        Dim str(,) As String

        Try
            ' Wall results come from Staging(nW), but the EQ_Use flag is always read from
            ' Staging(0).
            DrawDeepEX2D.GenerateWallResultsTable(DS.Staging(nW).Wres, iST, str, DS.ProjectInfo, CHK_PerUL.Checked, True, True, DS.Staging(0).S(iST).EQ_Use)
        Catch ey As Exception
        End Try
        Dim a, b, c, d, cn As Integer
        Dim kW As String
        Try

            ' For str(5, 10), a = 5 and b = 10. Source columns 1..5 become grid columns 0..4, rows
            ' 2..10 give 9 grid rows, and source column 0 is not shown.
            a = str.GetUpperBound(0)
            b = str.GetUpperBound(1)
            ReDim row(a - 1)

            For d = 1 To a


                Try
                    header = str(d, 0) & vbCrLf & str(d, 1)
                    If header = "" Then header = ""
                Catch ex As Exception
                    ' If str is too small to hold header entries, the column gets a blank header
                    ' instead of stopping the loop.
                    header = " "
                End Try

                cn = d - 1
                kW = "COL_" & cn
                DGR.Columns.Add(kW, header)

                DGR.Columns(cn).ReadOnly = True
                DGR.Columns(cn).Width = 50

                DGR.Columns(cn).SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            For c = 2 To b
                For d = 1 To a
                    ' Empty cells are turned into a single space in str itself before the row is
                    ' added.
                    If str(d, c) = "" Then str(d, c) = " "
                    row(d - 1) = str(d, c)
                Next
                Me.DGR.Rows.Add(row)
            Next
        Catch ex As Exception
        End Try
        '####Enveloped

        Try
            ' Unlike the other tables, the envelope keeps source column 0. Its row array therefore
            ' has a + 1 entries, and columns past index 7 are widened to 80.
            DrawDeepEX2D.GenerateWallResultsEnvelopeTable(DS.Staging(nW).Wres, iST, str, DS.ProjectInfo, CHK_PerUL.Checked, True, True)
        Catch ex As Exception
        End Try

        Try
            a = str.GetUpperBound(0)
            b = str.GetUpperBound(1)
            ReDim row(a)

            For d = 0 To a

                Try
                    header = str(d, 0) & vbCrLf & str(d, 1)
                    If header = "" Then header = ""
                Catch ex As Exception
                    header = " "
                End Try

                kW = "COL_" & d
                DGRenvelope.Columns.Add(kW, header)

                DGRenvelope.Columns(d).ReadOnly = True
                DGRenvelope.Columns(d).Width = 50
                If d > 7 Then DGRenvelope.Columns(d).Width = 80

                DGRenvelope.Columns(d).SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            For c = 2 To b
                For d = 0 To a
                    If str(d, c) = "" Then str(d, c) = " "
                    row(d) = str(d, c)
                Next
                Me.DGRenvelope.Rows.Add(row)
            Next
        Catch ex As Exception
        End Try

        Try
            ' Resetting str to a 1x1 array means that if the generator leaves it unchanged, a and
            ' b are 0. The loops then add no columns or rows.
            ReDim str(0, 0)
            DS.GenerateSupportResultsTable(DS.Supports, -1, str, CHK_PerUL.Checked)

            a = str.GetUpperBound(0)
            b = str.GetUpperBound(1)
            ReDim row(a - 1)

            For d = 1 To a
                Try
                    header = str(d, 0) & vbCrLf & str(d, 1)
                    If header = "" Then header = ""
                Catch ex As Exception
                    header = " "
                End Try

                cn = d - 1
                kW = "COL_" & cn
                DGR_Supports.Columns.Add(kW, header)

                DGR_Supports.Columns(cn).ReadOnly = True
                DGR_Supports.Columns(cn).Width = 50

                DGR_Supports.Columns(cn).SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            For c = 2 To b
                For d = 1 To a
                    If str(d, c) = "" Then str(d, c) = " "
                    row(d - 1) = str(d, c)
                Next
                Me.DGR_Supports.Rows.Add(row)
            Next
        Catch ex As Exception
        End Try

        Try
            ' The slice grid is cleared here rather than at the top. If slope stability has not
            ' been calculated for this stage, Exit Try leaves it empty.
            DGR_SliceResults.Rows.Clear()
            DGR_SliceResults.Columns.Clear()

            If DS.Staging(0).S(iST).SlopeStabIsCalculated = False Then Exit Try

            ' All slices are requested, from index 0 to the last index of Slices.
            DS.Staging(0).S(iST).SlopeSur.GenerateSlopeSliceTable(str, DS.Staging(0).S(iST).SlopeSur, DS.Staging(0).S(iST).SLPcrit, iST, 0, DS.Staging(0).S(iST).SlopeSur.Slices.GetUpperBound(0), DS)

            a = str.GetUpperBound(0)
            b = str.GetUpperBound(1)
            ReDim row(a - 1)

            For d = 1 To a
                Try
                    header = str(d, 0) & vbCrLf & str(d, 1)
                    If header = "" Then header = ""
                Catch ex As Exception
                    header = " "
                End Try

                cn = d - 1
                kW = "COL_" & cn
                DGR_SliceResults.Columns.Add(kW, header)

                DGR_SliceResults.Columns(cn).ReadOnly = True
                DGR_SliceResults.Columns(cn).Width = 50

                DGR_SliceResults.Columns(cn).SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            For c = 2 To b
                For d = 1 To a
                    If str(d, c) = "" Then str(d, c) = " "
                    row(d - 1) = str(d, c)
                Next
                Me.DGR_SliceResults.Rows.Add(row)
            Next
        Catch ex As Exception
        End Try

        Try

            ' Only the rows are cleared here. The columns of DGR_WE were already removed at the
            ' start of the method.
            DGR_WE.Rows.Clear()

        Catch ex As Exception
        End Try
        Try
            Dim iWE As Integer
            ' If no wall element is selected, the index is -1 and WallElements(-1) throws. The
            ' outer Catch then leaves DGR_WE with no columns.
            iWE = Me.CBX_WallElement.SelectedIndex
            Dim usespring = False
            ' Springs are passed as True only for a cylinder-shaped section with UseSprings set.
            If DS.ShapeType = DesignSection.enumShape.Cylinder And DS.UseSprings = True Then usespring = True

            DS.WallElements(iWE).GenerateResultsTable(DS.WallElements(iWE), iST, str, DS.ProjectInfo, CHK_PerUL.Checked, True, True, P3.WallSections, usespring)
            Try

                a = str.GetUpperBound(0)
                b = str.GetUpperBound(1)
                ReDim row(a - 1)

                For d = 1 To a


                    Try
                        header = str(d, 0) & vbCrLf & str(d, 1)
                        If header = "" Then header = ""
                    Catch ex As Exception
                        header = " "
                    End Try

                    cn = d - 1
                    kW = "COL_" & cn
                    DGR_WE.Columns.Add(kW, header)

                    DGR_WE.Columns(cn).ReadOnly = True
                    DGR_WE.Columns(cn).Width = 50

                    DGR_WE.Columns(cn).SortMode = DataGridViewColumnSortMode.NotSortable
                Next
                ' nW = 0 reads Staging(0), and any other nW reads Staging(1).
                If nW = 0 Then
                    Txt_FirstLeft.Text = DS.Staging(0).S(iST).WallTopActive
                    Txt_SecLeft.Text = DS.Staging(0).S(iST).WallBottomActive

                    Txt_FirstRight.Text = DS.Staging(0).S(iST).WallTopActive
                    Txt_SecRight.Text = DS.Staging(0).S(iST).WallBottomActive
                Else
                    Txt_FirstLeft.Text = DS.Staging(1).S(iST).WallTopActive
                    Txt_SecLeft.Text = DS.Staging(1).S(iST).WallBottomActive

                    Txt_FirstRight.Text = DS.Staging(1).S(iST).WallTopActive
                    Txt_SecRight.Text = DS.Staging(1).S(iST).WallBottomActive
                End If
                For c = 2 To b
                    For d = 1 To a
                        If str(d, c) = "" Then str(d, c) = " "
                        row(d - 1) = str(d, c)
                    Next
                    Me.DGR_WE.Rows.Add(row)
                Next
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
        Dim stra(,) As String

        Try
            ' Settlement uses its own array stra. DGV_DZ is cleared only after generation
            ' succeeds, so a failure leaves the previous stage's values in that grid.
            GenerateSurfaceSettlementTables(DS.Staging(nW).S, iST, stra, DS, True)
            DGV_DZ.Columns.Clear()
            DGV_DZ.Rows.Clear()
            GenerateGridFromString(DGV_DZ, stra, True, False)
        Catch ex As Exception
        End Try


        ' This call is outside any Try, so its exceptions reach the caller. Every caller wraps
        ' UpdateTableW1 in its own Try.
        UpdateFEMTables(DS, iST, ndes)

    End Sub
    ''' <summary>
    ''' The displacement and stress grids are rebuilt only when FE is used and FEM_IsCalculated is
    ''' set for stage iST. DGV_FEMd is also cleared in UpdateTableW1, but DGV_FEMs is not, so the
    ''' stress grid keeps earlier contents when this stage has no FE results.
    ''' </summary>
    Private Sub UpdateFEMTables(ByRef DS As DesignSection, ByRef iST As Integer, ByRef nDES As Integer)

        Dim str(,), str2(,) As String

        If DS.UseFE = True Then
            If DS.Staging(0).S(iST).FEM_IsCalculated = True Then

                GenerateFEMTablesdisp(str, iST, nDES, DS, True)
                DGV_FEMd.Columns.Clear()
                DGV_FEMd.Rows.Clear()
                GenerateGridFromString(DGV_FEMd, str, True, False)

            End If


            If DS.Staging(0).S(iST).FEM_IsCalculated = True Then

                GenerateFEMTablesstress(str2, iST, nDES, DS, True)
                DGV_FEMs.Columns.Clear()
                DGV_FEMs.Rows.Clear()
                GenerateGridFromString(DGV_FEMs, str2, True, False)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds every selection list for the chosen design section, then refreshes the tables.
    ''' Loops run 0 To GetNumberOfWalls and 0 To GetNumberOfStages inclusive, so those values act as
    ''' last indexes. An out-of-range wall falls back to 0, while an out-of-range stage is clamped
    ''' to the last stage.
    ''' </summary>
    Private Sub CBX_DS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_DS.SelectedIndexChanged

        Try
            Dim iD, iW, iST As Integer
            iD = Me.CBX_DS.SelectedIndex
            If iD < 0 Then iD = 0
            iW = Me.CBX_Wall.SelectedIndex
            If iW < 0 Then iW = 0
            If iW > Project3D.DesignSections(iD).GetNumberOfWalls Then iW = 0

            Try
                Me.CBX_Wall.Items.Clear()
                For kk = 0 To Project3D.DesignSections(iD).GetNumberOfWalls
                    Me.CBX_Wall.Items.Add(kk & ": " & Project3D.DesignSections(iD).Staging(kk).MyWall.Name)
                Next kk
            Catch ex As Exception
            End Try

            ' The stage index is read from the list as it stood before it is rebuilt below.
            iST = Me.CBX_StageN.SelectedIndex
            If iST < 0 Then iST = 0
            If iST > Project3D.DesignSections(iD).GetNumberOfStages Then iST = Project3D.DesignSections(iD).GetNumberOfStages

            Try
                Me.CBX_StageN.Items.Clear()
                For kk = 0 To Project3D.DesignSections(iD).GetNumberOfStages
                    Me.CBX_StageN.Items.Add(kk & ": " & Project3D.DesignSections(iD).Staging(0).S(kk).Name)
                Next kk
            Catch ex As Exception
            End Try

            Try
                Me.CBX_ST1.Items.Clear()
                Me.CBX_SUPELEM_ST1.Items.Clear()
                For kk = 0 To Project3D.DesignSections(iD).GetNumberOfStages
                    Me.CBX_ST1.Items.Add(kk & ": " & Project3D.DesignSections(iD).Staging(0).S(kk).Name)
                    ' The support-element stage lists receive the same item objects that were just
                    ' added to CBX_ST1.
                    Me.CBX_SUPELEM_ST1.Items.Add(Me.CBX_ST1.Items(kk))
                Next kk
            Catch ex As Exception
            End Try

            Try
                Me.CBX_ST2.Items.Clear()
                Me.CBX_SUPELEM_ST2.Items.Clear()
                For kk = 0 To Project3D.DesignSections(iD).GetNumberOfStages
                    ' CBX_ST2 and CBX_SUPELEM_ST2 are filled the same way as the ST1 pair, so all
                    ' four lists hold the same stage entries.
                    Me.CBX_ST2.Items.Add(kk & ": " & Project3D.DesignSections(iD).Staging(0).S(kk).Name)
                    Me.CBX_SUPELEM_ST2.Items.Add(Me.CBX_ST2.Items(kk))
                Next kk
            Catch ex As Exception
            End Try
            ' The text uses the same "index: name" format as the list items, so it matches the
            ' rebuilt entry.
            Me.CBX_Wall.Text = iW & ": " & Project3D.DesignSections(iD).Staging(iW).MyWall.Name
            Me.CBX_StageN.Text = iST & ": " & Project3D.DesignSections(iD).Staging(0).S(iST).Name
            Try
                ' This refresh runs before CBX_WallElement is rebuilt below. The wall-element
                ' table therefore uses whatever selection the combo box held beforehand.
                UpdateTableW1(Project3D.DesignSections(iD), iW, iST, iD, MyReports(0), Project3D)
            Catch ex As Exception
            End Try

            Try
                Me.CBX_WallElement.Items.Clear()
                For kk = 0 To Project3D.DesignSections(iD).WallElements.Count - 1
                    Me.CBX_WallElement.Items.Add(kk & ": " & Project3D.DesignSections(iD).WallElements(kk).Name)
                Next kk

                ' The wall-element group and grid are shown only if the list could be built. An
                ' exception, for example from a missing WallElements collection, hides both.
                Me.GRB_WE.Visible = True
                Me.DGR_WE.Visible = True
            Catch ex As Exception
                Me.GRB_WE.Visible = False
                Me.DGR_WE.Visible = False
            End Try

            CBX_SUPELEMENT.Items.Clear()
            Try
                Dim ik As Integer
                ik = -1

                ' ik follows the enumeration position, and the name is read back by that index.
                ' Items are numbered from 0.
                For Each e1 In Project3D.DesignSections(iD).SupportElements
                    ik = ik + 1
                    CBX_SUPELEMENT.Items.Add(ik & ": " & Project3D.DesignSections(iD).SupportElements(ik).Name)
                Next

            Catch ex As Exception
            End Try


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the tab control sized to the form: 60 pixels shorter than the form's height and 12
    ''' pixels wider than its width.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.TabControl1.Height = Me.Height - 60
        Me.TabControl1.Width = Me.Width + 12
    End Sub

    ''' <summary>
    ''' Clamps the indexes the same way as the design-section handler but leaves the lists as they
    ''' are. After the refresh it rebuilds the pile list for the chosen wall.
    ''' </summary>
    Private Sub CBX_Wall_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_Wall.SelectedIndexChanged
        Try

            Dim iD, iW, iST As Integer
            iD = Me.CBX_DS.SelectedIndex
            If iD < 0 Then iD = 0
            iW = Me.CBX_Wall.SelectedIndex
            If iW < 0 Then iW = 0
            If iW > Project3D.DesignSections(iD).GetNumberOfWalls Then iW = 0

            iST = Me.CBX_StageN.SelectedIndex
            If iST < 0 Then iST = 0
            If iST > Project3D.DesignSections(iD).GetNumberOfStages Then iST = Project3D.DesignSections(iD).GetNumberOfStages

            Try
                UpdateTableW1(Project3D.DesignSections(iD), iW, iST, iD, MyReports(0), Project3D)
            Catch ex As Exception
            End Try

            Update_PileAbutmentCBX(Project3D.DesignSections(iD), iW, Me.CBX_PILE)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The list is always emptied. It is refilled only when the wall uses the RT_Wal model and its
    ''' GeneralType is 2, with piles numbered from 1 rather than 0.
    ''' </summary>
    Private Sub Update_PileAbutmentCBX(ByRef DS As DesignSection, ByRef iW As Integer, ByRef C As ComboBox)
        C.Items.Clear()
        If DS.UseRT_Wall(iW) = True Then
            If DS.Staging(iW).RT_Wal.GeneralType = 2 Then
                For i = 0 To DS.Staging(iW).RT_Wal.Piles.Count - 1
                    C.Items.Add(i + 1 & ": " & DS.Staging(iW).RT_Wal.Piles(i).MyPile.Name)
                Next i
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles stage changes by refreshing the tables, then the pile results, each in its own Try
    ''' so a failure in one does not skip the other.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_StageN.SelectedIndexChanged

        Try

            Dim iD, iW, iST As Integer
            iD = Me.CBX_DS.SelectedIndex
            If iD < 0 Then iD = 0
            iW = Me.CBX_Wall.SelectedIndex
            If iW < 0 Then iW = 0
            If iW > Project3D.DesignSections(iD).GetNumberOfWalls Then iW = 0

            iST = Me.CBX_StageN.SelectedIndex
            If iST < 0 Then iST = 0
            If iST > Project3D.DesignSections(iD).GetNumberOfStages Then iST = Project3D.DesignSections(iD).GetNumberOfStages

            Try
                UpdateTableW1(Project3D.DesignSections(iD), iW, iST, iD, MyReports(0), Project3D)
            Catch ex As Exception
            End Try

            Try
                UpdatePileRes()
            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try
    End Sub

End Class

End Namespace
