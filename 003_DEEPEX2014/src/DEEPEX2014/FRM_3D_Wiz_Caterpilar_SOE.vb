' Collects the inputs for a 3D excavation wizard: ring wall, king piles, openings, steel or
' concrete struts and a grid of support levels, and shows itself modally from its constructor. The
' constructor seeds defaults that depend on the unit system, fills the strut, slab and
' design-section combos from the shared Project3D arrays, and sets combo indexes so their change
' handlers set which panels are visible. The DGR grid keeps three linked values per row: a depth
' in column 0, that depth plus TXT_h2B in column 1, and TXT_Z minus the depth in column 2. The
' row-added, validating, validated and delete handlers keep those values in step. Adding a strut
' or slab grows Project3D.Struts or Project3D.Slabs in place before the detail editor opens.
Namespace DEEPEX2014

Public Class FRM_3D_Wiz_Caterpilar_SOE
    ''' <summary>
    ''' Set to True only by the OK button; Hide keeps the form alive, so the caller reads this and
    ''' the controls after the constructor returns.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' While True, the row-added, validating and row-deleting handlers return at once, so code can
    ''' write cells without their defaulting and range checks.
    ''' </summary>
    Private GridsAreUpdatingB As Boolean

    Friend Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call InitializeParameters(Project3D.GeneralInfo)
        ' Index 2 falls in the Case Else of the openings handler, so the right-ring group starts
        ' hidden.
        CBX_Openings.SelectedIndex = 2

        Dim k As Integer
        k = 0
        ' k is passed ByRef, so it is reset before reuse; 0 selects the first entry of each list.
        Call UpdateSteelStrutSecs(k)
        k = 0
        Call UpdateConcSlabSecs(k)

        CBX_WALLTYPE.SelectedIndex = 0
        CBX_WALLTYPE_KING.SelectedIndex = 0
        CBX_StrutType.SelectedIndex = 0
        CBX_Slabs.SelectedIndex = 0
        CBX_STEEL_STRUT.SelectedIndex = 0

        ' Math.Max keeps a negative nDesignSection from selecting index -1; the CBX_DS item order
        ' matches the section array index.
        CBX_DS.SelectedIndex = Math.Max(nDesignSection, 0)

        ' ShowDialog blocks here, so New does not return until OK or Cancel hides the form.
        Me.ShowDialog()

    End Sub
    ''' <summary>
    ''' Defaults are written for UnitSystem 1 and converted with 0.3048 otherwise. Some are
    ''' converted and rounded, so R 42.25 becomes 12.878 and dL1 49 becomes 14.9. Others are simply
    ''' replaced, such as Tr 4 becoming 1.2.
    ''' </summary>
    Private Sub InitializeParameters(ByRef MyI As ProjectInformation)
        Dim conv As Double

        Dim R As Double = 42.25
        Dim Tr As Double = 4
        Dim tK As Double = 5
        Dim Wring As Double = 10
        Dim Wk As Double = 8
        Dim dK As Double = 16
        ' Setting 1 here and 0 further down means the index always actually changes, so the shape
        ' handler runs and hides GRB_2A to GRB_2C.
        CBX_LeftOpeningShape.SelectedIndex = 1
        Dim dL1 As Double = 49
        Dim oLk As Double = 56
        Dim Lopen As Double = 56

        conv = 1
        ' The numbers are written straight into Text and rely on implicit string conversion.
        TXT_Hexc.Text = 80
        TXT_Lwall.Text = 120


        If MyI.UnitSystem > 1 Then
            conv = 0.3048
            R = Math.Round(R * conv, 3)
            Tr = 1.2
            tK = 1.5
            Wk = 2.4
            dK = 5
            Wring = 3.5
            dL1 = Math.Round(dL1 * conv, 1)
            oLk = Math.Round(oLk * conv, 1)
            Lopen = Math.Round(Lopen * conv, 1)
            TXT_Hexc.Text = 26
            TXT_Lwall.Text = 40
        End If


        TXT_R.Text = R
        TXT_Rr.Text = R
        TXT_Sk.Text = dL1
        TXT_Tr.Text = Tr
        TXT_wK.Text = Wk
        TXT_dK.Text = dK
        TXT_tK.Text = tK
        TXT_ringPanelWidth.Text = Wring

        TXT_wL1.Text = Wk
        ' Two thirds of dK, rounded to one place: 16 gives 10.7, and the metric 5 gives 3.3.
        TXT_dL1.Text = Math.Round(2 * dK / 3, 1)
        TXT_oLK.Text = oLk
        TXT_LLopen.Text = Lopen
        ' Twice the opening length: 56 gives 112, and the metric 17.1 gives 34.2.
        TXT_Lel.Text = Lopen * 2
        CBX_LeftOpeningShape.SelectedIndex = 0
        TXT_wR1.Text = Wk
        TXT_dR.Text = Math.Round(2 * dK / 3, 1)
        TXT_oRK.Text = oLk
        TXT_LRopen.Text = Lopen
        TXT_LeR.Text = Lopen * 2
        CBX_RightOpeningShape.SelectedIndex = 0
        LAB_L1.Text = MyI.UnitL
        LAB_L2.Text = MyI.UnitL
        LAB_L3.Text = MyI.UnitL
        LAB_L4.Text = MyI.UnitL
        LAB_L5.Text = MyI.UnitL
        LAB_L6.Text = MyI.UnitL
        LAB_L7.Text = MyI.UnitL
        LAB_L8.Text = MyI.UnitL
        LAB_L9.Text = MyI.UnitL
        LAB_L10.Text = MyI.UnitL
        LAB_L11.Text = MyI.UnitL
        LAB_L12.Text = MyI.UnitL
        LAB_L13.Text = MyI.UnitL
        LAB_L14.Text = MyI.UnitL
        LAB_L15.Text = MyI.UnitL
        LAB_L16.Text = MyI.UnitL
        LAB_L17.Text = MyI.UnitL
        LAB_L19.Text = MyI.UnitL
        LAB_L21.Text = MyI.UnitL

        LAB_L23.Text = MyI.UnitL

        Dim h2 As Double

        Dim i As Integer
        ' Each section is listed as "index: name", so a CBX_DS index equals the section's index in
        ' DesignSections.
        For i = 0 To Project3D.DesignSections.GetUpperBound(0)
            CBX_DS.Items.Add(i & ": " & Project3D.DesignSections(i).Name)
        Next


        'SET WATER UI
        h2 = 6
        ' The default water level comes from the first staging entry of design section 0; empty
        ' arrays raise an index exception here.
        TXT_WATER_USER.Text = Project3D.DesignSections(0).Staging(0).S(0).Water.Z
        ' h2 is the offset that the grid handlers add to column 0 to get column 1: 6 by default
        ' and 2 for UnitSystem above 1.
        If MyI.UnitSystem > 1 Then h2 = 2
        TXT_h2B.Text = h2

    End Sub
    Private Sub CHK_Left_SpecifyOpening_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Left_SpecifyOpening.CheckedChanged

        ' The offset panel and the opening panel are mutually exclusive; the right side mirrors
        ' this.
        PAN_LEFT_OFFSET.Visible = Not CHK_Left_SpecifyOpening.Checked
        PAN_LEFT_OPEN.Visible = CHK_Left_SpecifyOpening.Checked

    End Sub


    Private Sub CBX_LeftOpeningShape_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_LeftOpeningShape.SelectedIndexChanged


        Dim s1 As Boolean, s2 As Boolean, s3 As Boolean

        ' Index 0 shows no group, 1 shows A and B, and 2 adds C; any other index leaves all three
        ' hidden because the flags start False.
        Select Case CBX_LeftOpeningShape.SelectedIndex

            Case 0
            Case 1
                s1 = True
                s2 = True
            Case 2
                s1 = True
                s2 = True
                s3 = True

        End Select

        GRB_2A.Visible = s1
        GRB_2b.Visible = s2
        GRB_2C.Visible = s3

    End Sub

    Private Sub CHK_Right_SpecifyOpening_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Right_SpecifyOpening.CheckedChanged

        PAN_RIGHT_OFFSET.Visible = Not CHK_Right_SpecifyOpening.Checked
        PAN_RIGHT_OPEN.Visible = CHK_Right_SpecifyOpening.Checked

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' Cancel leaves GetVals unchanged, which is False for a fresh form.
        Me.Hide()
    End Sub

    Private Sub CBX_RightOpeningShape_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_RightOpeningShape.SelectedIndexChanged

        Dim s1 As Boolean, s2 As Boolean, s3 As Boolean

        Select Case CBX_RightOpeningShape.SelectedIndex

            Case 0
            Case 1
                s1 = True
                s2 = True
            Case 2
                s1 = True
                s2 = True
                s3 = True

        End Select

        GRB_3A.Visible = s1
        GRB_3B.Visible = s2
        GRB_3C.Visible = s3


    End Sub



    Private Sub CBX_StrutType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBX_StrutType.SelectedIndexChanged
        ' Index 0 is the concrete strut and 1 or 2 the steel strut; any other index leaves
        ' visibility as it was.
        Select Case CBX_StrutType.SelectedIndex

            Case 0
                GRB_STEEL_STRUT.Visible = False
                GRB_ConcreteStrut.Visible = True

            Case 1, 2
                GRB_STEEL_STRUT.Visible = True
                GRB_ConcreteStrut.Visible = False

        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the combo from Project3D.Struts and clamps n into range: -1 selects 0, and 9 with
    ''' four struts selects 3. An empty array has upper bound -1, so no item is selected.
    ''' </summary>
    Private Sub UpdateSteelStrutSecs(ByRef n As Integer)

        Dim i As Integer

        Dim MySec As Strut

        CBX_STEEL_STRUT.Items.Clear()

        For Each MySec In Project3D.Struts

            CBX_STEEL_STRUT.Items.Add(MySec.Name)

        Next

        i = Math.Max(n, 0)
        i = Math.Min(i, Project3D.Struts.GetUpperBound(0))

        CBX_STEEL_STRUT.SelectedIndex = i

    End Sub
    ''' <summary>
    ''' Same rebuild and clamp as for struts, applied to Project3D.Slabs and CBX_Slabs.
    ''' </summary>
    Private Sub UpdateConcSlabSecs(ByRef n As Integer)

        Dim i As Integer

        Dim MySec As ConcreteSection

        CBX_Slabs.Items.Clear()

        For Each MySec In Project3D.Slabs

            CBX_Slabs.Items.Add(MySec.Name)

        Next

        i = Math.Max(n, 0)
        i = Math.Min(i, Project3D.Slabs.GetUpperBound(0))

        CBX_Slabs.SelectedIndex = i

    End Sub
    ''' <summary>
    ''' Opens the editor on the selected strut and, if it reports values, refreshes that combo item
    ''' because the name may have changed.
    ''' </summary>
    Private Sub BTN_EditStrut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_EditStrut.Click
        Dim n As Integer
        Dim pfrmDETAILS As FRM_Struts

        n = CBX_STEEL_STRUT.SelectedIndex

        pfrmDETAILS = New FRM_Struts(n, True)

        'UPDATE COMBO WITH NAME OF STRUT
        If pfrmDETAILS.GetValues Then
            ' Combo item n matches Struts(n) because UpdateSteelStrutSecs adds one item per array
            ' entry in order.
            CBX_STEEL_STRUT.Items(n) = Project3D.Struts(n).Name
        End If


    End Sub
    Private Sub BTN_EditSlabs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_EditSlabs.Click
        Dim n As Integer
        Dim pfrmDETAILS As FRM_Slabs

        n = CBX_Slabs.SelectedIndex

        pfrmDETAILS = New FRM_Slabs(0, n, False)


        'UPDATE COMBO WITH NAME OF SLAB
        If pfrmDETAILS.getValues Then
            CBX_Slabs.Items(n) = Project3D.Slabs(n).Name
        End If


    End Sub

    ''' <summary>
    ''' Grows Struts by one, fills the new slot from the last entry, renames it and opens the editor
    ''' on it.
    ''' </summary>
    Private Sub BTN_AddStrut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_AddStrut.Click
        Dim n As Integer
        Dim m As Integer
        Dim pfrmDETAILS As FRM_Struts

        n = CBX_STEEL_STRUT.SelectedIndex
        m = Project3D.Struts.GetUpperBound(0)
        ReDim Preserve Project3D.Struts(m + 1)

        'COPY LAST STRUT TO END ONE
        Project3D.Struts(m + 1) = Nothing
        Project3D.Struts(m + 1) = Project3D.Struts(m)
        ' The name uses m, not the new index: with three struts (m = 2) the entry at index 3 is
        ' named "New strut 2".
        Project3D.Struts(m + 1).Name = "New strut " & m

        CBX_STEEL_STRUT.Items.Add("New strut " & m)
        ' The combo moves to the new entry only if the editor returns values; otherwise the
        ' earlier selection stays.
        n = m + 1

        pfrmDETAILS = New FRM_Struts(n, True)

        'UPDATE DGR WITH NAME OF STRUT
        If pfrmDETAILS.GetValues Then
            CBX_STEEL_STRUT.Items(n) = Project3D.Struts(n).Name
            CBX_STEEL_STRUT.SelectedIndex = n
        End If


    End Sub

    ''' <summary>
    ''' Grows Slabs by one and seeds the new slot by copying the last slab, then overwrites its
    ''' section with a default rectangle.
    ''' </summary>
    Private Sub BTN_AddSlabs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_AddSlabs.Click
        Dim n As Integer
        Dim m As Integer
        Dim pfrmDETAILS As FRM_Slabs

        n = CBX_Slabs.SelectedIndex
        m = Project3D.Slabs.GetUpperBound(0)

        'SCALE UP
        ReDim Preserve Project3D.Slabs(m + 1)

        'COPY LAST SLAB TO END ONE
        Project3D.Slabs(m).Copy(Project3D.Slabs(m + 1))

        'DEFINE NEW SECTION
        Dim d As Double
        Dim w As Double
        Dim t As Double
        d = 7
        w = 6
        t = 6
        ' d and w are scaled by ConvLD in both unit systems, while t is scaled only in the branch
        ' for UnitSystem above 1.
        If Project3D.GeneralInfo.UnitSystem > 1 Then
            d = 2.1
            w = 1.8
            t = Project3D.GeneralInfo.ConvLD * 0.15
        End If
        d = d * Project3D.GeneralInfo.ConvLD
        w = w * Project3D.GeneralInfo.ConvLD


        'DEFAULT CONCRETE SECTION & ADD TO LIST
        '160909 ADDING CORRESPONDING BARS WILL BE SUPERFLUOUS SINCE THIS FIX IS NOT
        ' MEANT TO BE USED IN ORDER TO THICKEN SLAB. SPECIFY ONLY THE CORRESPONDING
        'REBAR SECTION
        Project3D.Slabs(m + 1).SetDefaultRectangularSection(d, w, Rebars(5), Project3D.GeneralInfo, t) '160608
        Project3D.Slabs(m + 1).Name = "Conc strut " & m
        CBX_Slabs.Items.Add("Conc strut " & m)


        'SELECT NEWLY ADDED SLAB
        n = m + 1

        'GET PLATE CHARAC'S FROM USER
        pfrmDETAILS = New FRM_Slabs(0, n, False)

        'UPDATE DGR WITH NAME OF SLAB
        If pfrmDETAILS.getValues Then
            CBX_Slabs.Items(n) = Project3D.Slabs(n).Name
            CBX_Slabs.SelectedIndex = n
        End If


    End Sub
    ''' <summary>
    ''' When a row is added while the grid is empty, D = d1 - h2B + scaleDH and H = d1 + scaleDH.
    ''' For UnitSystem 1 and h2B 6 that gives 26 and 32. Otherwise the depth two rows above n plus
    ''' scaleDH goes into both columns, so 26 gives 50 and 50. Any conversion or index error is
    ''' swallowed.
    ''' </summary>
    Private Sub DGR_UserAddingRow(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles DGR.RowsAdded

        'if we are updating the grid from code, return
        If GridsAreUpdatingB Then Exit Sub

        Dim D As Double
        Dim H As Double
        Dim d1 As Double
        Dim scaleDH As Double
        Dim n As Integer

        scaleDH = 10
        d1 = 8
        If Project3D.GeneralInfo.UnitSystem > 1 Then d1 = 3

        n = DGR.Rows.Count - 1
        If Project3D.GeneralInfo.UnitSystem = 1 Then
            scaleDH = 24
        Else
            scaleDH = 8
        End If

        Try

            Dim cumh2B As Double
            cumh2B = CDbl(TXT_h2B.Text)

            If n = -1 Then
                D = d1 - CDbl(TXT_h2B.Text)
                H = (d1)
                D = D + scaleDH
                H = H + scaleDH

            Else
                D = DGR.Item(0, Math.Max(n - 2, 0)).Value + scaleDH
                H = D
            End If


            n = n - 1
            Update_DGR_Row(D, H, n)

        Catch ex As Exception

        End Try




    End Sub
    ''' <summary>
    ''' For a row the user adds, the depth is 2 more than the depth read from the row before it, and Hexc is
    ''' that depth plus h2B. For example, 26 gives 28 and 34 when h2B = 6.
    ''' </summary>
    Private Sub DGR_AddRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGR.UserAddedRow

        Dim D As Double
        Dim H As Double
        Dim d1 As Double
        Dim scaleDH As Double
        Dim n As Integer

        ' Checked after the locals are set up, unlike the RowsAdded handler, but with the same
        ' effect of skipping code-driven changes.
        If GridsAreUpdatingB Then Exit Sub

        n = DGR.Rows.Count - 1
        d1 = 8
        If Project3D.GeneralInfo.UnitSystem > 1 Then d1 = 3

        ' The empty-grid branch uses the same d1 and scaleDH as the RowsAdded handler, so both
        ' give the same starting row.
        If Project3D.GeneralInfo.UnitSystem = 1 Then
            scaleDH = 24
        Else
            scaleDH = 8
        End If

        Try
            If n = -1 Then
                D = d1 - CDbl(TXT_h2B.Text)
                H = (d1)
                D = D + scaleDH
                H = H + scaleDH
            Else
                D = DGR.Item(0, Math.Max(n - 2, 0)).Value + 2
                H = D + CDbl(TXT_h2B.Text)
            End If
            ' Rows.Count includes the placeholder new row at n, so n - 1 is the row the user just
            ' committed and n - 2 the one before it.
            n = n - 1
            Update_DGR_Row(D, H, n)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Writes the depth, the second value and the elevation Z - D1, so Z 100 with D1 26 gives 74.
    ''' It also labels the row header with the 1-based number n + 1. If TXT_Z is not numeric,
    ''' columns 0 and 1 are already written before the error is swallowed.
    ''' </summary>
    Private Sub Update_DGR_Row( _
ByRef D1 As Double, _
ByVal H1 As Double, _
ByVal n As Integer)

        Try
            DGR.Item(0, n).Value = D1
            DGR.Item(1, n).Value = H1
            Dim Z As Double
            Z = CDbl(TXT_Z.Text)
            DGR.Item(2, n).Value = Z - D1
            DGR.Rows.Item(n).HeaderCell.Value = (n + 1).ToString
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Checks the text being committed. Non-numeric text cancels the edit. Columns 0 and 1 must not
    ''' be negative, and column 2 must lie between Z - Hexc and Z, which is 20 to 100 for Z 100 and
    ''' Hexc 80.
    ''' </summary>
    Private Sub DGR__CellValidating(ByVal sender As Object, _
               ByVal e As DataGridViewCellValidatingEventArgs) Handles DGR.CellValidating

        Dim col As Integer
        Dim row As Integer
        Dim v As String
        Dim dbl As Double
        Dim minVal As Double = 0

        Try
            'NEED TO DISABLE CELL EVENTS FROM UPDATING STRAIGHT FROM CODE
            'NOTE: THERE IS A SUB IN PROGRAM SETTINGS. STRONGLY RECOMMEND
            'THAT THIS IS CONSOLIDATED INTO A SINGLE CODE APPROACH....
            If GridsAreUpdatingB Then Exit Sub
            col = e.ColumnIndex
            row = e.RowIndex
            If DGR.Rows(row).IsNewRow Then Exit Sub

            ' The typed text, not yet in the cell, is what is checked.
            v = CStr(e.FormattedValue)

            Select Case col

            Case 0

                Try
                    dbl = CDbl(v)
                Catch ex As Exception
                    e.Cancel = True
                    Exit Select
                End Try

                If dbl < minVal Then
                    e.Cancel = True
                    ' The throw only jumps to the outer Catch, ending the handler with the edit
                    ' already cancelled.
                    Throw New Exception
                Else
                    ' A valid depth is written into the cell at once, before the grid commits it.
                    DGR.Item(col, row).Value = v
                End If

            Case 1

                Try
                    dbl = CDbl(v)
                Catch ex As Exception
                    e.Cancel = True
                    Exit Select
                End Try
                If dbl < minVal Then
                    e.Cancel = True
                    Throw New Exception
                End If

            Case 2

                Try
                    dbl = CDbl(v)
                Catch ex As Exception
                    e.Cancel = True
                    Exit Select
                End Try

                minVal = CDbl(TXT_Z.Text) - CDbl(TXT_Hexc.Text)
                If dbl < minVal Then
                    e.Cancel = True
                    Throw New Exception
                End If

                minVal = CDbl(TXT_Z.Text)
                If dbl > minVal Then
                    e.Cancel = True
                    Throw New Exception
                End If

            End Select
            row = row

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' After a commit, rewrites the linked columns of that row. A depth of -12 with h2B 6 and Z 100
    ''' becomes 12, with 18 in column 1 and 88 as the elevation.
    ''' </summary>
    Private Sub DGR_CellValidated(ByVal sender As Object, _
       ByVal e As DataGridViewCellEventArgs) Handles DGR.CellValidated

        'UPDATES ROW & COLUMN CELLS
        Dim col As Integer
        Dim row As Integer
        Dim v As String
        Dim dbl As Double, h2b As Double
        Dim minVal As Double = 0
        Dim z As Double

        Try
            col = e.ColumnIndex
            row = e.RowIndex

            ' sender is used late-bound; an empty cell has a null Value, and the resulting
            ' exception is caught below.
            v = sender.Item(col, row).Value.ToString

            Select Case col

            Case 0
                dbl = CDbl(v)
                If dbl < 0 Then
                    dbl = Math.Abs(dbl)
                    DGR.Item(0, row).Value = dbl
                End If
                h2b = CDbl(TXT_h2B.Text)
                dbl = dbl + h2b
                DGR.Item(1, row).Value = dbl
                'UPDATE ELEV COLUMN
                dbl = Math.Abs(CDbl(v))
                DGR.Item(2, row).Value = CDbl(TXT_Z.Text) - dbl

            ' An edit to column 1 changes nothing else, so it may differ from column 0 plus h2B.
            Case 1


            Case 2

                'UPDATE FIRST COLUMN
                dbl = CDbl(v)
                z = CDbl(TXT_Z.Text)
                z = z - dbl
                DGR.Item(0, row).Value = z
                'UPDATE SECOND COLUMN
                dbl = z
                h2b = CDbl(TXT_h2B.Text)
                dbl = dbl + h2b
                DGR.Item(1, row).Value = dbl
            End Select
            row = row


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Deletion is cancelled when Rows.Count - 1 is zero or less. That count includes the
    ''' placeholder new row when the grid shows one.
    ''' </summary>
    Private Sub DGR_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGR.UserDeletingRow

        Dim n As Integer

        'if we are updating the grid from code, return
        If GridsAreUpdatingB Then Exit Sub
        Try
            n = sender.Rows.Count - 1
            If n > 0 Then
                n = e.Row.Index
            Else
                e.Cancel = True
                Exit Sub
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub CHK_WATER_DS_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_WATER_DS.CheckedChanged
        ' The water level comes either from the design-section list or from the user panel; only
        ' one of the two is visible.
        If CHK_WATER_DS.Checked Then
            CBX_DS.Visible = True
            PAN_WAT.Visible = False
        Else
            CBX_DS.Visible = False
            PAN_WAT.Visible = True
        End If
    End Sub

    Private Sub CHK_RightRingDifferent_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_RightRingDifferent.CheckedChanged
        ' PAN_R2 only matters while GRB_RIGHTRING is shown, which the openings combo allows only
        ' at index 0.
        PAN_R2.Visible = CHK_RightRingDifferent.Checked

    End Sub

    Private Sub CBX_Openings_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Openings.SelectedIndexChanged
        Select Case CBX_Openings.SelectedIndex

            Case 0
                GRB_RIGHTRING.Visible = True
            Case Else
                GRB_RIGHTRING.Visible = False
        End Select

    End Sub

    Private Sub CBX_WALLTYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WALLTYPE.SelectedIndexChanged
        ' Only the label changes; any index other than 0 or 1 leaves the previous text.
        Select Case CBX_WALLTYPE.SelectedIndex

            Case 0
                Label13.Text = "ring wall thickness Tr"
            Case 1
                Label13.Text = "Secant pile diameter Tr"
        End Select
    End Sub

    Private Sub CBX_WALLTYPE_KING_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WALLTYPE_KING.SelectedIndexChanged
        ' The thickness panel is shown only for index 0; index 1 hides it and relabels dK as a
        ' pile diameter.
        Select Case CBX_WALLTYPE_KING.SelectedIndex

            Case 0
                PAN_KING_T.Visible = True
                Label4.Text = "Overall section depth dK"
            Case 1
                PAN_KING_T.Visible = False
                Label4.Text = "Pile diameter dK"

        End Select
    End Sub
End Class
End Namespace
