' Lets the user edit the shared project's footings stage by stage in a grid, inside a modal
' dialog. The working constructor resolves the parent design section and finds the largest stage
' count over all sections. It then appends unit suffixes to the grid headers, fills the stage list
' and shows itself modally. Choosing a stage refills the grid from Project3D.Footings for that
' stage, and cell edits are written back column by column, restoring the model value when a value
' fails to convert or breaks a rule. The add, delete and copy buttons change the same list, and OK
' refreshes bitmaps and resets every design section before hiding.
Imports System.Xml
Namespace DEEPEX2014
Public Class FRM_FootingsManual
    ''' <summary>
    ''' nSectionCur holds the parent design section index used for wall, surface and stage lookups;
    ''' NStages holds the largest GetNumberOfStages over all sections and sizes the stage arrays of
    ''' new footings.
    ''' </summary>
    Dim nSectionCur, NStages As Integer

    ''' <summary>
    ''' Localization-only constructor: it builds and localizes the controls, then records them into
    ''' the given XML node, without touching Project3D or showing the form.
    ''' </summary>
    Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        ' add unexpected controls here to localize them
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' n is the stage to select at start and nSectionCur1 the caller's section index; because
    ''' ShowDialog is the last step, the constructor returns only once the form is hidden or closed.
    ''' </summary>
    Sub New(ByVal n As Integer, ByRef nSectionCur1 As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        With Project3D
            nSectionCur = nSectionCur1
            ' The caller's section is replaced by its parent, so every later lookup through
            ' nSectionCur uses the parent section.
            nSectionCur = GetMyDSparent(.DesignSections, nSectionCur)
            For k = 0 To .DesignSections.GetUpperBound(0)
                ' NStages starts at the field default of zero, so with sections of 3 and 5 stages
                ' it ends at 5.
                NStages = Math.Max(NStages, .DesignSections(k).GetNumberOfStages)
            Next
            DGR_Units(Project3D.GeneralInfo.UnitSystem)
            ' Setting the selected index inside UpdateStageList raises SelectedIndexChanged, which
            ' is what first fills the grid.
            UpdateStageList(n)
        End With

        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Lists entries "Stage 0" to "Stage nMaxStage" inclusive, where nMaxStage is the largest stage
    ''' count over all sections; a maximum of 4 gives five entries, so the list index equals the
    ''' stage index.
    ''' </summary>
    Private Sub UpdateStageList(ByVal n1 As Integer)
        Dim i, n, nMaxStage As Integer
        With Project3D
            For i = 0 To .DesignSections.GetUpperBound(0)
                nMaxStage = Math.Max(nMaxStage, .DesignSections(i).GetNumberOfStages)
            Next
            n = .DesignSections(nSectionCur).GetNumberOfStages
            For i = 0 To nMaxStage
                Me.LST_ST.Items.Add("Stage " & CStr(i))
            Next
            ' An out-of-range n1 throws and is swallowed, leaving no stage selected and the grid
            ' empty.
            Try
                Me.LST_ST.SelectedIndex = n1
            Catch ex As Exception

            End Try
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the grid with one row per footing in list order, which CellValidated and the delete
    ''' handler rely on to map a row index back to a footing. Column order here fixes the column
    ''' indices used everywhere else. Only IsActive, P, z, TreatAsPointLoad and AverageLoad are read
    ''' for stage nS; the rest are the same for every stage. An empty list leaves the grid empty,
    ''' and an exception part way leaves the rows filled so far.
    ''' </summary>
    Private Sub UpdateDGR(ByRef F As List(Of Footing), ByRef DT As DataGridView, ByVal nS As Integer)
        Try
            DT.Rows.Clear()
            Dim UB = F.Count - 1
            If UB < 0 Then Exit Sub
            DT.Rows.Add(UB + 1)
            For i = 0 To UB
                DT.Item(0, i).Value = F(i).Name
                DT.Item(1, i).Value = F(i).IsActive(nS)
                DT.Item(2, i).Value = F(i).IsSurface
                DT.Item(3, i).Value = F(i).P(nS)
                DT.Item(4, i).Value = F(i).x
                DT.Item(5, i).Value = F(i).z(nS)
                DT.Item(6, i).Value = F(i).y
                DT.Item(7, i).Value = F(i).Bx
                DT.Item(8, i).Value = F(i).By
                DT.Item(9, i).Value = F(i).T
                DT.Item(10, i).Value = F(i).L
                DT.Item(11, i).Value = F(i).TreatAsPointLoad(nS)
                DT.Item(12, i).Value = F(i).AverageLoad(nS)
                DT.Item(13, i).Value = F(i).Dx
                DT.Item(14, i).Value = F(i).Dy
                DT.Item(15, i).Value = F(i).nMin
                DT.Item(16, i).Value = F(i).Dyw
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' SelectedIndex is -1 when nothing is selected, which would be an invalid stage index.
    ''' </summary>
    Private Sub LST_ST_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LST_ST.SelectedIndexChanged
        Dim n As Integer
        n = LST_ST.SelectedIndex
        If n < 0 Then Exit Sub
        Try
            UpdateDGR(Project3D.Footings, DGR, n)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handling DataError with an empty body stops the grid from showing its default error dialog
    ''' when a cell value cannot be formatted or parsed.
    ''' </summary>
    Private Sub DGR_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DGR.DataError
    End Sub

    ''' <summary>
    ''' myU 1 appends kip and foot suffixes, 2 appends kN and metre suffixes, and any other value
    ''' appends a single space; column 3 gets the force suffix and columns 4 to 9 the length suffix.
    ''' </summary>
    Private Sub DGR_Units(ByVal myU As Integer)
        Dim strF As String = " "
        Dim strL As String = " "
        Select Case myU
            Case 1
                strF = " (K)"
                strL = " (ft)"
            Case 2
                strF = " (kN)"
                strL = " (m)"
        End Select
        'Name
        'Active
        'Is at surface
        DGR.Columns.Item(3).HeaderText = DGR.Columns.Item(3).HeaderText & strF
        DGR.Columns.Item(4).HeaderText = DGR.Columns.Item(4).HeaderText & strL
        DGR.Columns.Item(5).HeaderText = DGR.Columns.Item(5).HeaderText & strL
        DGR.Columns.Item(6).HeaderText = DGR.Columns.Item(6).HeaderText & strL
        'bx
        DGR.Columns.Item(7).HeaderText = DGR.Columns.Item(7).HeaderText & strL
        'by
        DGR.Columns.Item(8).HeaderText = DGR.Columns.Item(8).HeaderText & strL
        DGR.Columns.Item(9).HeaderText = DGR.Columns.Item(9).HeaderText & strL
    End Sub

    ''' <summary>
    ''' Applies the edited cell to the footing with the same row index, using the current cell
    ''' rather than the event arguments. Per-stage columns write to the stage selected in LST_ST. In
    ''' each numeric branch, a failed conversion or a broken rule jumps to the catch, which puts the
    ''' model's value back into the cell, so the grid never keeps a value the model rejected.
    ''' </summary>
    Private Sub DGR_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGR.CellValidated
        Dim nCol As Integer = DGR.CurrentCell.ColumnIndex
        Dim nRow As Integer = DGR.CurrentCell.RowIndex
        Dim UB As Integer = DGR.Rows.Count - 1
        Dim myError As String
        Dim nSelectedStage As Integer = LST_ST.SelectedIndex
        With Project3D
            Try
                Dim s As String = DGR.Item(nCol, nRow).Value
                Select Case nCol
                    'Name
                    Case 0
                        Try
                            Project3D.Footings(nRow).Name = DGR.Item(nCol, nRow).Value
                            ' An empty name, or one that fails to convert, is stored as a single
                            ' space instead.
                            If Project3D.Footings(nRow).Name = "" Then
                                Project3D.Footings(nRow).Name = " "
                            End If
                        Catch ex As Exception
                            Project3D.Footings(nRow).Name = " "
                        End Try
                        'Active
                    Case 1
                        Project3D.Footings(nRow).IsActive(nSelectedStage) = DGR.Item(nCol, nRow).Value
                        'is at surface
                    Case 2
                        ' The checkbox value arrives as 0 or 1; only a change from not surface to
                        ' surface recomputes elevations, while unchecking just clears the flag
                        ' assigned after the Select.
                        Dim a As Integer = CInt(DGR.Item(nCol, nRow).Value)
                        Select Case a
                            Case 0

                            Case 1
                                If Project3D.Footings(nRow).IsSurface = False Then
                                    Project3D.Footings(nRow).IsSurface = True
                                    ' The upper bound of IsActive is taken as the last stage, so z
                                    ' is recomputed for every stage the footing holds, from the
                                    ' surface at the footing's current x.
                                    Dim un As Integer = Project3D.Footings(nRow).IsActive.GetUpperBound(0)
                                    For sth As Integer = 0 To un
                                        Project3D.Footings(nRow).z(sth) = Y_Surface(sth, Project3D.Footings(nRow).x, .DesignSections(nSectionCur).Stages(sth), _
                                .DesignSections(nSectionCur).Staging(0).MyWall, Project3D, False)
                                    Next
                                    DGR.Item(2, nRow).Value = Project3D.Footings(nRow).IsSurface
                                    ' The z cell is refreshed for the visible stage only, since
                                    ' the grid shows one stage at a time.
                                    DGR.Item(5, nRow).Value = Project3D.Footings(nRow).z(nSelectedStage)
                                End If
                        End Select
                        ' The integer is converted to Boolean, so 1 gives True and 0 gives False.
                        Project3D.Footings(nRow).IsSurface = a
                        'P
                    Case 3
                        Dim n As Double
                        Try
                            n = DGR.Item(3, nRow).Value
                            Project3D.Footings(nRow).P(nSelectedStage) = n
                        Catch ex As Exception
                            DGR.Item(3, nRow).Value = Project3D.Footings(nRow).P(nSelectedStage)
                        End Try
                        'x,y coordinate of center of footing
                    Case 4
                        Dim n As Double
                        Try
                            n = DGR.Item(nCol, nRow).Value
                            ' The wall span is inclusive at both ends: with wall X = 0 and W = 2,
                            ' the values 1 and 2 are rejected and 2.01 passes.
                            If n >= .DesignSections(nSectionCur).Staging(0).MyWall.X And n <= (.DesignSections(nSectionCur).Staging(0).MyWall.X + .DesignSections(nSectionCur).Staging(0).MyWall.W) Then
                                Throw New Exception("Footing X falls within wall X coordinates. Please change X value.")
                            End If
                            ' For a surface footing the elevation of every stage follows the
                            ' entered x, and the z cell is then refreshed for the visible stage.
                            If Project3D.Footings(nRow).IsSurface Then
                                Dim un As Integer = Project3D.Footings(nRow).IsActive.GetUpperBound(0)
                                For sth As Integer = 0 To un
                                    Project3D.Footings(nRow).z(sth) = Y_Surface(sth, n, .DesignSections(nSectionCur).Stages(sth), _
                                        .DesignSections(nSectionCur).Staging(0).MyWall, Project3D, False)
                                Next
                            End If
                            DGR.Item(5, nRow).Value = Project3D.Footings(nRow).z(nSelectedStage)
                        Catch ex As Exception
                            DGR.Item(nCol, nRow).Value = Project3D.Footings(nRow).x
                        End Try
                    Case 5
                        Dim n As Double
                        Try
                            n = DGR.Item(nCol, nRow).Value
                            ' A surface footing ignores the typed z and takes the surface
                            ' elevation at its x for the selected stage, which is then written
                            ' back to the cell.
                            If Project3D.Footings(nRow).IsSurface Then
                                n = Y_Surface(nSelectedStage, Project3D.Footings(nRow).x, .DesignSections(nSectionCur).Stages(nSelectedStage), _
                                        .DesignSections(nSectionCur).Staging(0).MyWall, Project3D, False)
                                DGR.Item(nCol, nRow).Value = n
                            End If
                            Project3D.Footings(nRow).z(nSelectedStage) = n
                        Catch ex As Exception
                            DGR.Item(nCol, nRow).Value = Project3D.Footings(nRow).z(nSelectedStage)
                        End Try
                    Case 6
                        Dim n As Double
                        Try
                            n = DGR.Item(nCol, nRow).Value
                            Project3D.Footings(nRow).y = n
                        Catch ex As Exception
                            DGR.Item(nCol, nRow).Value = Project3D.Footings(nRow).y
                        End Try
                    Case 7
                        Dim n As Double
                        Try
                            n = DGR.Item(nCol, nRow).Value
                            Project3D.Footings(nRow).Bx = n
                        Catch ex As Exception
                            DGR.Item(nCol, nRow).Value = Project3D.Footings(nRow).Bx
                        End Try
                    Case 8
                        Dim n As Double
                        Try
                            n = DGR.Item(nCol, nRow).Value
                            Project3D.Footings(nRow).By = n
                        Catch ex As Exception
                            DGR.Item(nCol, nRow).Value = Project3D.Footings(nRow).By
                        End Try
                    Case 9
                        Dim n As Double
                        Try
                            n = DGR.Item(nCol, nRow).Value
                            Project3D.Footings(nRow).T = n
                        Catch ex As Exception
                            DGR.Item(nCol, nRow).Value = Project3D.Footings(nRow).T
                        End Try
                    Case 10
                        Dim n As Double
                        Try
                            n = DGR.Item(nCol, nRow).Value
                            Project3D.Footings(nRow).L = n
                        Catch ex As Exception
                            DGR.Item(nCol, nRow).Value = Project3D.Footings(nRow).L
                        End Try
                    Case 11
                        Dim n As Boolean
                        Try
                            n = DGR.Item(nCol, nRow).Value
                            Project3D.Footings(nRow).TreatAsPointLoad(nSelectedStage) = n
                        Catch ex As Exception
                            DGR.Item(nCol, nRow).Value = Project3D.Footings(nRow).TreatAsPointLoad(nSelectedStage)
                        End Try
                        'Average over support spacing
                    Case 12
                        Dim n As Boolean
                        Try
                            n = DGR.Item(nCol, nRow).Value
                            Project3D.Footings(nRow).AverageLoad(nSelectedStage) = n
                        Catch ex As Exception
                            DGR.Item(nCol, nRow).Value = Project3D.Footings(nRow).AverageLoad(nSelectedStage)
                        End Try
                    Case 13
                        Dim n As Double
                        Try
                            n = DGR.Item(nCol, nRow).Value
                            myError = "DX must be positive"
                            ' Zero is rejected as well as negatives, which restores the previous
                            ' DX.
                            If n <= 0 Then Throw New Exception(myError)
                            Project3D.Footings(nRow).Dx = n
                        Catch ex As Exception
                            DGR.Item(nCol, nRow).Value = Project3D.Footings(nRow).Dx
                        End Try
                    Case 14
                        Dim n As Double
                        Try
                            n = DGR.Item(nCol, nRow).Value
                            myError = "DY must be positive"
                            If n <= 0 Then Throw New Exception(myError)
                            Project3D.Footings(nRow).Dy = n
                        Catch ex As Exception
                            DGR.Item(nCol, nRow).Value = Project3D.Footings(nRow).Dy
                        End Try
                    Case 15
                        Dim n As Double
                        Try
                            n = DGR.Item(nCol, nRow).Value
                            ' Int rounds down before the check, so 3.7 is stored as 3 and 1.9
                            ' becomes 1 and is rejected.
                            n = Int(n)
                            myError = "nMin must be at least 2"
                            If n <= 1 Then Throw New Exception(myError)
                            Project3D.Footings(nRow).nMin = n
                        Catch ex As Exception
                            DGR.Item(nCol, nRow).Value = Project3D.Footings(nRow).nMin
                        End Try
                    Case 16
                        Dim n As Double
                        Try
                            n = DGR.Item(nCol, nRow).Value
                            myError = "Dyw must be positive"
                            If n <= 0 Then Throw New Exception(myError)
                            Project3D.Footings(nRow).Dyw = n
                        Catch ex As Exception
                            DGR.Item(nCol, nRow).Value = Project3D.Footings(nRow).Dyw
                        End Try
                End Select
            Catch ex As Exception

            End Try
        End With
    End Sub

    ''' <summary>
    ''' Removes the footing at the deleted row from the model. The grid then deletes its own row,
    ''' since the deletion is not cancelled.
    ''' </summary>
    Private Sub DGR_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGR.UserDeletingRow
        Try
            Dim nRow As Integer = e.Row.Index
            Dim UB As Integer = DGR.Rows.Count - 1

            ' The footing is removed at the same index as the row, so grid rows and the list stay
            ' aligned once the grid deletes its own row.
            EraseFooting(Project3D.Footings, nRow)
        Catch ex As Exception

        End Try

    End Sub



    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        With Project3D
            ' Bitmaps are refreshed and all design sections reset before hiding, and hiding ends
            ' the ShowDialog call in the constructor.
            UpdateBitmapsNow(.DesignSections, True, 0)
            .ResetALLDesignSections()
            Me.Hide()
        End With
    End Sub

    ''' <summary>
    ''' Adds a footing at the surface midway between the wall's X and the section's left edge,
    ''' rounded to two decimals; with wall X = 10 and Left = 0 the footing sits at x = 5. Its size
    ''' and spacing take default values, and its stage arrays are sized to NStages. Every stage
    ''' starts inactive with both load options off, and then Activate is called with the selected
    ''' stage. The grid is rebuilt afterwards even if adding failed.
    ''' </summary>
    Private Sub BTN_Add_FOOT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Add_SurW.Click
        Dim i, nFooting As Integer
        Dim xold As Double = 0
        Dim dold As Double = 1
        With Project3D
            Try
                .Footings.Add(New Footing(True))
                nFooting = .Footings.Count - 1
                .Footings(nFooting).Name = "Footing " & CStr(nFooting)
                Dim y, x, z, HX, dX, dZ As Double
                xold = x
                x = .DesignSections(nSectionCur).Staging(0).MyWall.X
                dold = .DesignSections(nSectionCur).ProjectInfo.Left
                x = Math.Round((x + dold) / 2, 2)
                y = 0

                z = .DesignSections(nSectionCur).Staging(0).MyWall.Top
                HX = .DesignSections(nSectionCur).Staging(0).MyWall.Top - .DesignSections(nSectionCur).Staging(0).MyWall.L
                dX = 1
                dZ = 1
                .Footings(nFooting).x = x
                .Footings(nFooting).y = 0
                .Footings(nFooting).IsSurface = True
                .Footings(nFooting).Shape = 0
                .Footings(nFooting).Bx = 1
                .Footings(nFooting).By = 1
                .Footings(nFooting).Dx = 1
                .Footings(nFooting).Dy = 1
                .Footings(nFooting).T = 1
                .Footings(nFooting).L = 5
                .Footings(nFooting).Dx = 1
                .Footings(nFooting).Dy = 1
                .Footings(nFooting).Dyw = 1
                .Footings(nFooting).nMin = 2
                .Footings(nFooting).RedimStages(NStages, True)
                ' The loop runs from 0 to NStages inclusive, matching the stage indices shown in
                ' LST_ST.
                For i = 0 To NStages
                    ' Elevations for each stage come from Y_Surface at the new x, so the footing
                    ' starts on the surface at every stage.
                    .Footings(nFooting).z(i) = Y_Surface(i, x, .DesignSections(nSectionCur).Staging(0).S(i), .DesignSections(nSectionCur).Staging(0).MyWall, Project3D, False)
                    .Footings(nFooting).IsActive(i) = False
                    .Footings(nFooting).TreatAsPointLoad(i) = False
                    .Footings(nFooting).AverageLoad(i) = False
                Next
                Dim n = LST_ST.SelectedIndex
                .Footings(nFooting).Activate(True, n, NStages)

            Catch ex As Exception

            End Try
            Try
                UpdateDGR(Project3D.Footings, DGR, LST_ST.SelectedIndex)
            Catch ex As Exception

            End Try
        End With

    End Sub

    ''' <summary>
    ''' Copies the load in column 3 of the current row to every stage of that footing, from 0 to the
    ''' current section's stage count. The grid is not refreshed, since the visible stage already
    ''' shows this value. It does nothing when no stage is selected or no cell is current.
    ''' </summary>
    Private Sub BTN_ApplySameMag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ApplySameMag.Click
        Dim i, nCurFooting, nCurStage, k As Integer
        Dim a As Double
        With Project3D
            nCurStage = LST_ST.SelectedIndex
            If nCurStage < 0 Then Exit Sub

            If DGR.CurrentCell Is Nothing Then Exit Sub
            nCurFooting = DGR.CurrentCell.RowIndex
            If nCurFooting < 0 Then Exit Sub
            Dim nCurColumn As Integer = 3
            ' The value is read from the grid rather than the model, so an edit still shown in the
            ' cell is what gets copied.
            a = CDbl(DGR.Item(nCurColumn, nCurFooting).Value)
            For i = 0 To .DesignSections(nSectionCur).GetNumberOfStages
                Project3D.Footings(nCurFooting).P(i) = a
            Next

        End With

    End Sub

    ''' <summary>
    ''' Copies the load options and spacing values of the current row to every footing. DX, DY, Dyw
    ''' and nMin are copied once, and the point-load and averaging flags are copied to every stage
    ''' from 0 to the current section's stage count.
    ''' </summary>
    Private Sub BTN_SameOpt_Click(sender As Object, e As EventArgs) Handles BTN_SameOpt.Click
        Dim i, nCurFooting, nCurStage As Integer
        ' The null check must come before reading RowIndex, which would otherwise throw when no
        ' cell is current.
        If DGR.CurrentCell Is Nothing Then Exit Sub
        nCurFooting = DGR.CurrentCell.RowIndex
        nCurStage = LST_ST.SelectedIndex
        Dim b, V, W As Double
        Dim M As Integer
        Dim T, AV As Boolean
        With Project3D
            If nCurStage < 0 Then Exit Sub
            If nCurFooting < 0 Then Exit Sub

            ' Columns 11 to 16 follow the layout set by UpdateDGR, so the values are read from the
            ' grid rather than from the footing.
            T = DGR.Item(11, nCurFooting).Value '11=Treat as point load
            AV = DGR.Item(12, nCurFooting).Value    '12=Average over support
            b = DGR.Item(13, nCurFooting).Value
            V = DGR.Item(14, nCurFooting).Value
            M = DGR.Item(15, nCurFooting).Value
            W = CDbl(DGR.Item(16, nCurFooting).Value)
            For un = 0 To Project3D.Footings.Count - 1
                With Project3D.Footings(un)
                    .Dx = b
                    .Dy = V
                    .Dyw = W
                    .nMin = M
                End With
                For kk = 0 To .DesignSections(nSectionCur).GetNumberOfStages
                    Project3D.Footings(un).TreatAsPointLoad(kk) = T
                    Project3D.Footings(un).AverageLoad(kk) = AV
                Next
            Next
        End With

    End Sub


    ''' <summary>
    ''' Delegates to the shared localization module, which both constructors call after
    ''' InitializeComponent.
    ''' </summary>
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        ' VoiceOffForForm is set when the form loads and cleared again when it is hidden, so it
        ' stays on only while the dialog is visible.
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.VisibleChanged
        ' Hiding through OK ends the dialog, so this is where the flag is cleared.
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
