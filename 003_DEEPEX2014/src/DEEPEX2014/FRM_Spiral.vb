' Lets the user edit the site's spiral corrections: the probe name, date, reader, relative flag
' and a Z/A/B point table for each one. The constructor that takes an index copies
' MySite.MySpirals into the private array S and builds L1 as an index map. It then shows the form
' modally and, only if OK was pressed, copies S back and passes L1 to
' MySite.ExamineSpiralCorrectionIndexes. While the dialog is open, the list LST selects one entry
' of S, and the event handlers write each edit straight into that entry. Imports, adds and deletes
' keep L1 the same length as S.
Namespace DEEPEX2014
Public Class FRM_Spiral
    Public GetVals As Boolean ' true if FRM = OK
    ''' <summary>
    ''' Working copies of the corrections. Edits touch only these until OK writes them back to
    ''' MySite.MySpirals.
    ''' </summary>
    Private S() As SpiralCorrection
    ''' <summary>
    ''' L1(i) holds the position in MySite.MySpirals that S(i) was loaded from, or -1 when S(i) was
    ''' added or imported in this dialog.
    ''' </summary>
    Private L1() As Integer ' used to keep track of which corrections were changed...
    ''' <summary>
    ''' Set True while the grid is refilled from a correction, so the add-row and delete-row
    ''' handlers ignore the grid changes that Update makes.
    ''' </summary>
    Private UpdateGridNow As Boolean
    ''' <summary>
    ''' Index of S chosen with the Copy button. It stays -1 until then, which makes Paste do
    ''' nothing.
    ''' </summary>
    Private MyCopyIndex As Integer = -1
    ''' <summary>
    ''' Row index captured in UserDeletingRow, because UserDeletedRow runs after the row has already
    ''' left the grid.
    ''' </summary>
    Private DeletingRow As Integer = -1

    ''' <summary>
    ''' Does not load corrections or show the dialog. It only hands the form, with the given
    ''' document and node, to AddControlFormToXml.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        MyBase.New()

        'This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' add any initialization after the InitializeComponent() call.
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    '*****************************************************************************************************
    ' FORMS SUBS AND FUNTIONS
    '*****************************************************************************************************
    Public Sub New(MyIndex As Integer)
        MyBase.New()

        'This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' add any initialization after the InitializeComponent() call.
        Dim N As Integer
        Dim I As Integer

        If MySite.MySpirals IsNot Nothing Then

            N = MySite.MySpirals.GetUpperBound(0)

            ' S and L1 are sized to match MySite.MySpirals, and L1 starts as the identity map, for
            ' example 0,1,2 for three corrections.
            ReDim S(N)
            ReDim L1(N)
            For I = 0 To N
                S(I) = New SpiralCorrection
                L1(I) = I
                MySite.MySpirals(I).CopyTo(S(I))
                LST.Items.Add(S(I).Name)
            Next I

            ' Setting the selection raises SelectedIndexChanged, which fills the fields and the
            ' grid for that correction.
            If Not MyIndex < 0 Then LST.SelectedIndex = MyIndex

            LST.Enabled = True
        End If

        ' Blocks until OK or Cancel hides the form. Cancel leaves GetVals False, so the site data
        ' is left unchanged.
        Me.ShowDialog()

        If Me.GetVals = True Then
            ' If every correction was deleted, S is Nothing and MySite.MySpirals is cleared.
            If S Is Nothing Then
                MySite.MySpirals = Nothing
                MySite.ExamineSpiralCorrectionIndexes(L1)
                Exit Sub
            End If
            ' The site array is rebuilt at the size of S, so deleted corrections drop out and
            ' added ones are appended.
            N = S.GetUpperBound(0)
            ReDim MySite.MySpirals(N)
            For I = 0 To N
                MySite.MySpirals(I) = New SpiralCorrection
                S(I).CopyTo(MySite.MySpirals(I))
            Next I

            ' L1 now says, for each new position, which old position it came from (or -1). This
            ' lets the site react to the corrections being renumbered.
            MySite.ExamineSpiralCorrectionIndexes(L1)

        End If
    End Sub
    ''' <summary>
    ''' Loads every control from one correction. Errors are skipped line by line, including any
    ''' error raised inside UpdateDGrows.
    ''' </summary>
    Private Sub Update(ByRef S1 As SpiralCorrection)
        ' UPDATE THE FORM FROM A CORRECTION CLASS
        On Error Resume Next
        TXT_Name.Text = S1.Name
        TXT_Probe.Text = S1.Probe
        DT1.Value = S1.MyDate
        TXT_ReadBy.Text = S1.ReadBy
        CHK_IsRelative.Checked = S1.IsRelative
        UpdateDGrows(S1, DGR)

        ' Clears the suppression flag that the list-selection and paste handlers set before
        ' calling this.
        UpdateGridNow = False
    End Sub

    Private Sub UpdateDGrows(ByRef S1 As SpiralCorrection, ByRef D As DataGridView)
        D.Rows.Clear()
        Dim I As Integer
        ' One row per Z value. A and B are read at the same index, so the three arrays are
        ' expected to have equal length.
        For I = 0 To S1.Z.GetUpperBound(0)
            D.Rows.Add()
            D.Item(0, I).Value = S1.Z(I)
            D.Item(1, I).Value = S1.A(I)
            D.Item(2, I).Value = S1.B(I)
        Next I
    End Sub
    ''' <summary>
    ''' OK and Cancel both hide rather than close, so the constructor can read S and GetVals after
    ''' ShowDialog returns.
    ''' </summary>
    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Only shows the dialog. The import itself runs in OpenFileDialog1_Ok, which receives the
    ''' chosen filter's 1-based index.
    ''' </summary>
    Private Sub BTN_ImportFromFile_Click(sender As Object, e As EventArgs) Handles BTN_ImportFromFile.Click
        ' READ FROM GEOKON OR RST OR SISGEO
        OpenFileDialog1.Filter = "Geokon (*.gks)|*.gks|RST comma delimited (*.csv)|*.csv"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter & "|SISGEO (*.SPI)|*.spi|SISGEO Text (*.TXT)|*.TXT"
        OpenFileDialog1.ShowDialog()
    End Sub

    ''' <summary>
    ''' The list text is updated too, so the entry in LST matches the new name.
    ''' </summary>
    Private Sub TXT_Name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        Dim N As Integer = LST.SelectedIndex
        If N < 0 Then Exit Sub
        LST.Items(N) = TXT_Name.Text
        S(N).Name = TXT_Name.Text
    End Sub

    ''' <summary>
    ''' Hooked to TextChanged, so every keystroke, and every load done by Update, writes into the
    ''' selected correction.
    ''' </summary>
    Private Sub TXT_Probe_Validated(sender As Object, e As EventArgs) Handles TXT_Probe.TextChanged
        Dim N As Integer = LST.SelectedIndex
        If N < 0 Then Exit Sub
        S(N).Probe = TXT_Probe.Text

    End Sub

    Private Sub TXT_ReadBy_Validated(sender As Object, e As EventArgs) Handles TXT_ReadBy.TextChanged
        Dim N As Integer = LST.SelectedIndex
        If N < 0 Then Exit Sub
        S(N).ReadBy = TXT_ReadBy.Text
    End Sub

    ''' <summary>
    ''' DT1.ValueChanged also fires when Update loads a date, which writes the same value back.
    ''' </summary>
    Private Sub Date_Validated(sender As Object, e As EventArgs) Handles DT1.ValueChanged
        Dim N As Integer = LST.SelectedIndex
        If N < 0 Then Exit Sub
        S(N).MyDate = DT1.Value

    End Sub

    Private Sub OpenFileDialog1_Ok(sender As Object, e As EventArgs) Handles OpenFileDialog1.FileOk
        On Error GoTo L0

        Dim FileName As String = OpenFileDialog1.FileName

        ' Geokon files are detected by extension alone. The other three formats also need the
        ' matching filter index, so a .csv picked under filter 1 matches no branch.
        If FileName.EndsWith("gks") Or FileName.EndsWith("GKS") Then
            Dim S1 As New SpiralCorrection
            Dim N0 As Integer = -1
            If S IsNot Nothing Then N0 = S.GetUpperBound(0)

            ' The whole array is passed in, so the Geokon importer can append any number of
            ' corrections. The new ones are those after the saved upper bound N0.
            S1.ImportFromGeokonFile(FileName, S)

            Dim N1 As Integer = -1
            ' UPDATE THE LIST...
            If S IsNot Nothing Then
                N1 = S.GetUpperBound(0)
                ReDim Preserve L1(N1)

                ' For example, with S at upper bound 2 before and 4 after, entries 3 and 4 are
                ' listed and marked -1 in L1, and entry 4 is selected.
                For I = N0 + 1 To N1
                    LST.Items.Add(S(I).Name)
                    L1(I) = -1
                Next
                If N1 > N0 Then LST.SelectedIndex = N1
            End If
        ElseIf FileName.ToUpper().EndsWith("CSV") And OpenFileDialog1.FilterIndex = 2 Then
            Dim S2 As New SpiralCorrection

            Dim N0 As Integer = -1
            If S IsNot Nothing Then N0 = S.GetUpperBound(0)
            N0 = N0 + 1
            ' The CSV and SISGEO branches each grow S by exactly one empty correction and have a
            ' separate SpiralCorrection instance fill it.
            ReDim Preserve S(N0)
            S(N0) = New SpiralCorrection
            S2.ImportFromRSTFile(FileName, S(N0))

            ' UPDATE THE LIST...
            Dim N1 As Integer = -1
            If S IsNot Nothing Then
                N1 = S.GetUpperBound(0)

                Dim I As Integer = N1
                LST.Items.Add(S(I).Name)
                ReDim Preserve L1(N1)
                L1(I) = -1
                LST.SelectedIndex = N1
            End If
        ElseIf FileName.ToUpper().EndsWith("SPI") And OpenFileDialog1.FilterIndex = 3 Then
            Dim S2 As New SpiralCorrection

            Dim N0 As Integer = -1
            If S IsNot Nothing Then N0 = S.GetUpperBound(0)
            N0 = N0 + 1
            ReDim Preserve S(N0)
            S(N0) = New SpiralCorrection
            S2.ImportFromSISGEOFileSPI(FileName, S(N0))

            ' UPDATE THE LIST...
            Dim N1 As Integer = -1
            If S IsNot Nothing Then
                N1 = S.GetUpperBound(0)

                Dim I As Integer = N1
                LST.Items.Add(S(I).Name)
                ReDim Preserve L1(N1)
                L1(I) = -1
                LST.SelectedIndex = N1
            End If

        ElseIf FileName.ToUpper().EndsWith("TXT") And OpenFileDialog1.FilterIndex = 4 Then
            Dim S2 As New SpiralCorrection

            Dim N0 As Integer = -1
            If S IsNot Nothing Then N0 = S.GetUpperBound(0)
            N0 = N0 + 1
            ReDim Preserve S(N0)
            S(N0) = New SpiralCorrection
            S2.ImportFromSISGEOFileTXT(FileName, S(N0))

            ' UPDATE THE LIST...
            Dim N1 As Integer = -1
            If S IsNot Nothing Then
                N1 = S.GetUpperBound(0)

                Dim I As Integer = N1
                LST.Items.Add(S(I).Name)
                ReDim Preserve L1(N1)
                L1(I) = -1
                LST.SelectedIndex = N1
            End If
        End If

        If S IsNot Nothing Then LST.Enabled = True
' Reached both after a normal finish and after any error. An error can leave S grown while L1 has
' not been resized yet.
L0:
        If S IsNot Nothing AndAlso L1 Is Nothing Then
            S = Nothing
        ElseIf S IsNot Nothing AndAlso S.GetUpperBound(0) > L1.GetUpperBound(0) Then
            ' Example: S had three entries and L1 had upper bound 2. A CSV import grew S to upper
            ' bound 3 and then failed, so S is cut back to three entries.
            ReDim Preserve S(L1.GetUpperBound(0))
        End If
    End Sub

    ''' <summary>
    ''' The column number picks the parallel array (Z, A or B). Failures such as no selection or the
    ''' grid's new-row placeholder are skipped.
    ''' </summary>
    Private Sub DGR_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGR.CellValidated
        ' UPDATTE A POINT IN A CORRECTION
        On Error Resume Next
        Dim N As Integer = LST.SelectedIndex
        Select Case e.ColumnIndex
            Case 0 : S(N).Z(e.RowIndex) = DGR.Item(e.ColumnIndex, e.RowIndex).Value
            Case 1 : S(N).A(e.RowIndex) = DGR.Item(e.ColumnIndex, e.RowIndex).Value
            Case 2 : S(N).B(e.RowIndex) = DGR.Item(e.ColumnIndex, e.RowIndex).Value
        End Select
    End Sub

    Private Sub DGR_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGR.UserAddedRow
        ' IF THE USER ADDS A ROW, AND SHOULD CONOTH DATA IN IT UPDATE CORRECTION
        On Error Resume Next
        ' Rows added while the grid is being refilled must not create points.
        If UpdateGridNow Then Exit Sub
        Dim ROW As Integer
        Dim N As Integer = LST.SelectedIndex
        S(N).AddPoint()
        ' AddPoint appends one point. Its default Z, A and B values are then copied into the grid
        ' row with the same index.
        ROW = S(N).Z.GetUpperBound(0)
        DGR.Item(0, ROW).Value = S(N).Z(ROW)
        DGR.Item(1, ROW).Value = S(N).A(ROW)
        DGR.Item(2, ROW).Value = S(N).B(ROW)
    End Sub

    Private Sub DGR_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGR.UserDeletingRow
        DeletingRow = e.Row.Index
    End Sub

    ''' <summary>
    ''' Removes the point at the index saved in UserDeletingRow from the selected correction.
    ''' </summary>
    Private Sub DGR_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGR.UserDeletedRow
        ' IF THE USER DELETES A ROW, UPDATE CORRECTION
        On Error Resume Next

        If UpdateGridNow Then Exit Sub
        Dim ROW As Integer = DeletingRow
        Dim N As Integer = LST.SelectedIndex
        S(N).DeletePoint(ROW)
    End Sub

    Private Sub BTN_Add_Click(sender As Object, e As EventArgs) Handles BTN_Add.Click
        ' ADDS A CORRECTION
        Dim N As Integer
        If S Is Nothing Then N = -1 Else N = S.GetUpperBound(0)
        N = N + 1
        ReDim Preserve S(N)

        S(N) = New SpiralCorrection
        ' Names are 1-based, so the third correction (N = 2) becomes "Correction 3".
        S(N).Name = "Correction " & N + 1
        LST.Items.Add(S(N).Name)
        LST.SelectedIndex = N
        Me.Update(S(N))
        LST.Enabled = True
        GRB_General.Enabled = True

        ' L1 grows in step with S, and -1 marks the entry as having no original on the site.
        ReDim Preserve L1(N)
        L1(N) = -1

        LST.SelectedIndex = N
        BTN_Delete.Enabled = True

    End Sub

    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Dim N As Integer = LST.SelectedIndex
        If N < 0 Then Exit Sub

        ' Suppresses the grid's row events while Update refills the grid. Update resets the flag
        ' at its end.
        UpdateGridNow = True

        Update(S(N))
        LST.Enabled = True
        GRB_General.Enabled = True
        GRB_1.Enabled = True
        BTN_Delete.Enabled = True

    End Sub

    ''' <summary>
    ''' Removing the only correction empties S, L1, the list and the grid. Otherwise the entry is
    ''' removed from L1 before S is shortened, so the two stay aligned.
    ''' </summary>
    Private Sub BTN_Delete_Click(sender As Object, e As EventArgs) Handles BTN_Delete.Click
        ' DELETES A CORRECTION
        Dim N0 As Integer = LST.SelectedIndex
        If S Is Nothing Then Exit Sub
        Dim N1 As Integer = S.GetUpperBound(0)
        If N1 = 0 Then
            S = Nothing
            L1 = Nothing
            LST.Items.Clear()
            LST.Enabled = False
            GRB_General.Enabled = False
            BTN_Delete.Enabled = False
            DGR.Rows.Clear()
        Else
            ' SHIFT CORRECTION INDEXES...
            Array_RemoveItem(L1, N0)

            ' When the last entry is deleted, shortening S is enough. The Try covers setting the
            ' selection on the shortened list.
            If N0 = N1 Then
                ReDim Preserve S(N1 - 1)
                LST.Items.RemoveAt(N0)
                Try
                    LST.SelectedIndex = Math.Max(N0 - 1, 0)
                Catch ex As Exception
                End Try
            Else
                ' Later corrections are copied down one place before the final slot is dropped.
                ' For example, deleting 1 of 0..3 copies 2 to 1 and 3 to 2, then trims S to 0..2.
                For I = N0 To N1 - 1
                    S(I + 1).CopyTo(S(I))
                Next
                ReDim Preserve S(N1 - 1)
                LST.Items.RemoveAt(N0)
                LST.SelectedIndex = Math.Max(N0, 0)
            End If
        End If
    End Sub

    Private Sub BTN_Copy_Click(sender As Object, e As EventArgs) Handles BTN_Copy.Click
        MyCopyIndex = LST.SelectedIndex

    End Sub

    ''' <summary>
    ''' Pasting requires a copy source that differs from a selected target. Every exit path passes
    ''' through L2, so the suppression flag is always cleared.
    ''' </summary>
    Private Sub BTN_PasteData_Click(sender As Object, e As EventArgs) Handles BTN_PasteData.Click
        ' PAST THE DATA COPU INDEX INTO THIS CORRECTION
        On Error GoTo L2

        If MyCopyIndex < 0 Then GoTo L2
        If MyCopyIndex = LST.SelectedIndex Then GoTo L2
        If LST.SelectedIndex < 0 Then GoTo L2

        UpdateGridNow = True

        Dim MyCopyName As String = S(MyCopyIndex).Name
        Dim I As Integer = LST.SelectedIndex

        ' Copies the source correction into the selected one, passing True as the second argument,
        ' and then reloads the form from the result.
        S(MyCopyIndex).CopyTo(S(I), True)
        Update(S(I))

L2:
        UpdateGridNow = False

    End Sub

    ''' <summary>
    ''' Bound to Click rather than CheckedChanged, so Update setting the box does not write back.
    ''' With no selection, the index of -1 fails and the error is skipped.
    ''' </summary>
    Private Sub CHK_IsRelative_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_IsRelative.Click
        ' If the correction is relative...
        On Error Resume Next
        S(LST.SelectedIndex).IsRelative = CHK_IsRelative.Checked
    End Sub


End Class
End Namespace
