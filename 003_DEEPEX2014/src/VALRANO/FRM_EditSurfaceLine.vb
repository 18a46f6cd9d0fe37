' Shows a modal dialog for editing a surface line's points in a grid, plus soil properties or a
' per-stage parameter grid depending on the line's GeneralType. Each editing constructor copies
' the caller's line into SurTemp, sets up the panels, fills the grids and then blocks in
' ShowDialog. Only after OK sets GetVals does it read the grids back through GetGrid and copy
' SurTemp into the caller's line, so the caller's object is already updated when New returns. Move
' and Insert keep SurTemp and the grid in step by calling GetGrid first and Update_GRID
' afterwards.
Namespace DEEPEX2014
Public Class FRM_EditSurfaceLine
    ''' <summary>
    ''' Design section index after mapping through GetMyDSparent; the four- and five-argument
    ''' constructors pass it to the link checks once the edited line has been copied back.
    ''' </summary>
    Dim NsectionCur As Integer
    Dim iST As Integer
    ''' <summary>
    ''' Horizontal extent taken from DS.ProjectInfo Left (MyXmin) and Right (MyXmax) when the form
    ''' is built.
    ''' </summary>
    Dim MyXmin As Double
    Dim MyXmax As Double
    ''' <summary>
    ''' Set only by the OK button; the constructors test it after ShowDialog returns, so Cancel or
    ''' closing the window leaves the caller's line unchanged.
    ''' </summary>
    Dim GetVals As Boolean = False
    ''' <summary>
    ''' Working copy that all edits go to, so nothing reaches the caller's line before OK.
    ''' </summary>
    Dim SurTemp As SurfaceLine

    ''' <summary>
    ''' Builds and localizes the form without showing it, then passes it to AddControlFormToXml with
    ''' the given document and node; no surface line is involved.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    'ST
    Public Sub New(ByRef SLINE As Object, ByRef DS As Object, ByVal nDES As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        'SURFACE LINE
        Dim i As Integer
        With Project3D
            ' Copying into a fresh SurfaceLine keeps the caller's SLINE untouched until the
            ' write-back after OK.
            SurTemp = New SurfaceLine
            SurTemp.Copy(SLINE, SurTemp)
            MyXmax = DS.ProjectInfo.Right
            MyXmin = DS.ProjectInfo.Left
            NsectionCur = nDES
            ' The raw nDES is immediately replaced by the section GetMyDSparent returns for it.
            NsectionCur = GetMyDSparent(.DesignSections, NsectionCur)
            iST = 0
            ' GeneralType 1 shows the soil properties panel, 0 and 2 hide both panels and shrink
            ' the form to GroupBox1's width plus 10, and 3 shows the parameter grid.
            If SurTemp.GeneralType = 1 Then
                GRB_Properties.Visible = True
                GRB_Parameters.Visible = False
                GRB_Properties.Dock = DockStyle.Fill
                Dim ns As Integer = Project3D.Soils.Count - 1
                ' The loop starts at soil 1, so combo item k names soil k+1; this offset is why
                ' the selection is set to Index - 1 and read back as SelectedIndex + 1 (Index 3
                ' selects item 2, which is Soils(3)).
                For i = 1 To ns
                    CBX_Index.Items.Add(Project3D.Soils(i).Name)
                Next i
                ' The box never shows an OCR below 1; a stored 0.5 is displayed as 1.
                TXT_OCR.Text = CStr(Math.Max(SurTemp.OCR, 1))
            End If
            If SurTemp.GeneralType = 0 Then
                GRB_Properties.Visible = False
                GRB_Parameters.Visible = False
                Me.Width = GroupBox1.Width + 10
            End If
            If SurTemp.GeneralType = 2 Then
                GRB_Properties.Visible = False
                GRB_Parameters.Visible = False
                Me.Width = GroupBox1.Width + 10
            End If
            If SurTemp.GeneralType = 3 Then
                GRB_Properties.Visible = False
                GRB_Parameters.Visible = True
                GRB_Parameters.Dock = DockStyle.Fill
                Update_GRIDPROP(SurTemp)
            End If
            Update_GRID(SurTemp)
            If SurTemp.GeneralType = 1 Then
                ' Set only after the combo has been filled, since the index must refer to items
                ' that already exist.
                CBX_Index.SelectedIndex = SurTemp.Index - 1
            End If
            ' Blocks until OK or Cancel hides the form; everything below runs after the dialog has
            ' closed.
            ShowDialog()
            If GetVals Then
                ' Replaces SurTemp.PT with whatever rows the grid holds, including pasted, moved
                ' or inserted points.
                GetGrid(SurTemp.PT)
                If SurTemp.GeneralType = 1 Then
                    SurTemp.Index = CBX_Index.SelectedIndex + 1
                    SurTemp.OCR = CDbl(TXT_OCR.Text)
                    ' Clamps again after reading, so the stored OCR is at least 1 even if the text
                    ' held a smaller value.
                    SurTemp.OCR = Math.Max(SurTemp.OCR, 1)
                End If
                If SurTemp.GeneralType = 3 Then
                    GetParameterGrid(SurTemp.ParametersUsed, SurTemp)
                End If
                Dim intDialog As MsgBoxResult
                ' Only the first and last X are compared; for points with X 10, 5, 0 the user is
                ' offered a sort, while a line that is out of order only in the middle gets no
                ' prompt.
                If SurTemp.PT(0).X > SurTemp.PT(SurTemp.PT.GetUpperBound(0)).X Then
                    intDialog = MsgBox("Would you like to sort the x values?", MsgBoxStyle.YesNo, "Surface line: Option")
                    If intDialog = MsgBoxResult.Yes Then
                        SurTemp.Sort()
                    End If
                End If

                ' Write-back to the caller through the ByRef parameter; it happens only on the OK
                ' path.
                SurTemp.Copy(SurTemp, SLINE)
            End If
        End With
    End Sub


    'ST
    Friend Sub New(ByRef SLINE As SurfaceLine, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal nDES As Integer, ByVal iST1 As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Dim i As Integer
        With Project3D
            SurTemp = New SurfaceLine
            SurTemp.Copy(SLINE, SurTemp)
            MyXmax = DS.ProjectInfo.Right
            MyXmin = DS.ProjectInfo.Left
            NsectionCur = nDES
            NsectionCur = GetMyDSparent(.DesignSections, NsectionCur)
            ' Unlike the two-argument constructor, this one keeps the iST1 supplied by the caller.
            iST = iST1

            If SurTemp.GeneralType = 1 Then
                GRB_Properties.Visible = True
                GRB_Parameters.Visible = False
                GRB_Properties.Dock = DockStyle.Fill
                Dim ns As Integer = Project3D.Soils.Count - 1
                For i = 1 To ns
                    CBX_Index.Items.Add(Project3D.Soils(i).Name)
                Next i
                TXT_OCR.Text = CStr(Math.Max(SurTemp.OCR, 1))
            End If

            If SurTemp.GeneralType = 0 Then
                GRB_Properties.Visible = False
                GRB_Parameters.Visible = False
                Me.Width = GroupBox1.Width + 10
            End If
            If SurTemp.GeneralType = 2 Then
                GRB_Properties.Visible = False
                GRB_Parameters.Visible = False
                Me.Width = GroupBox1.Width + 10
            End If
            If SurTemp.GeneralType = 3 Then
                GRB_Properties.Visible = False
                GRB_Parameters.Visible = True
                GRB_Parameters.Dock = DockStyle.Fill
                Update_GRIDPROP(SurTemp)
            End If
            Update_GRID(SurTemp)
            If SurTemp.GeneralType = 1 Then
                CBX_Index.SelectedIndex = SurTemp.Index - 1
            End If
            ShowDialog()
            If GetVals Then
                GetGrid(SurTemp.PT)
                If SurTemp.GeneralType = 1 Then
                    SurTemp.Index = CBX_Index.SelectedIndex + 1
                    SurTemp.OCR = CDbl(TXT_OCR.Text)
                    SurTemp.OCR = Math.Max(SurTemp.OCR, 1)
                End If

                If SurTemp.GeneralType = 3 Then
                    GetParameterGrid(SurTemp.ParametersUsed, SurTemp)
                End If
                Dim intDialog As MsgBoxResult
                If SurTemp.PT(0).X > SurTemp.PT(SurTemp.PT.GetUpperBound(0)).X Then
                    intDialog = MsgBox("Would you like to sort the x values?", MsgBoxStyle.YesNo, "Surface line: Option")
                    If intDialog = MsgBoxResult.Yes Then
                        SurTemp.Sort()
                    End If
                End If

                SurTemp.Copy(SurTemp, SLINE)
                ' Runs after the copy back to SLINE, so the link check sees the edited points.
                ExamineAllLinks(NsectionCur, .DesignSections)
            End If
        End With
    End Sub

    'ST
    Friend Sub New(ByRef SLINE As SurfaceLine, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal nDES As Integer, ByVal iST1 As Integer, ByVal SlopeCheckB As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Dim i As Integer
        With Project3D
            SurTemp = New SurfaceLine
            SurTemp.Copy(SLINE, SurTemp)
            MyXmax = DS.ProjectInfo.Right
            MyXmin = DS.ProjectInfo.Left
            NsectionCur = nDES
            NsectionCur = GetMyDSparent(.DesignSections, NsectionCur)
            iST = iST1

            If SurTemp.GeneralType = 1 Then
                GRB_Properties.Visible = True
                GRB_Parameters.Visible = False
                GRB_Properties.Dock = DockStyle.Fill
                Dim ns As Integer = Project3D.Soils.Count - 1
                For i = 1 To ns
                    CBX_Index.Items.Add(Project3D.Soils(i).Name)
                Next i
                TXT_OCR.Text = CStr(Math.Max(SurTemp.OCR, 1))
            End If

            If SurTemp.GeneralType = 0 Then
                GRB_Properties.Visible = False
                GRB_Parameters.Visible = False
                Me.Width = GroupBox1.Width + 10
            End If
            If SurTemp.GeneralType = 2 Then
                GRB_Properties.Visible = False
                GRB_Parameters.Visible = False
                Me.Width = GroupBox1.Width + 10
            End If
            If SurTemp.GeneralType = 3 Then
                GRB_Properties.Visible = False
                GRB_Parameters.Visible = True
                GRB_Parameters.Dock = DockStyle.Fill
                Update_GRIDPROP(SurTemp)
            End If
            Update_GRID(SurTemp)
            If SurTemp.GeneralType = 1 Then
                CBX_Index.SelectedIndex = SurTemp.Index - 1
            End If
            ShowDialog()
            If GetVals Then
                GetGrid(SurTemp.PT)
                If SurTemp.GeneralType = 1 Then
                    SurTemp.Index = CBX_Index.SelectedIndex + 1
                    SurTemp.OCR = CDbl(TXT_OCR.Text)
                    SurTemp.OCR = Math.Max(SurTemp.OCR, 1)
                End If

                If SurTemp.GeneralType = 3 Then
                    GetParameterGrid(SurTemp.ParametersUsed, SurTemp)
                End If
                Dim intDialog As MsgBoxResult
                If SurTemp.PT(0).X > SurTemp.PT(SurTemp.PT.GetUpperBound(0)).X Then
                    intDialog = MsgBox("Would you like to sort the x values?", MsgBoxStyle.YesNo, "Surface line: Option")
                    If intDialog = MsgBoxResult.Yes Then
                        SurTemp.Sort()
                    End If
                End If

                SurTemp.Copy(SurTemp, SLINE)
                ' The slope link check runs only when the caller asks for it, and only after the
                ' line has been copied back.
                If SlopeCheckB = True Then .ExamineAllLinksSlope(NsectionCur)
            End If
        End With
    End Sub


    'ST
    Friend Sub New(ByRef SLINE() As SurfaceLine, ByRef iSEL As Integer, ByRef EnableStages As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' LangNumber 1 selects the alternate caption for the move button.
        If LangNumber = 1 Then
            Me.BTN_MoveUp.Text = "Sposta"
        Else
            Me.BTN_MoveUp.Text = "Move Z."
        End If
        If EnableStages = True Then
            GroupBox8.Visible = True
        End If
    End Sub

    'can be used with different XAXIS
    'ST
    Friend Sub New(ByRef SLINE As SurfaceLine, Optional ByVal ZaxisHeader As String = "")
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        If LangNumber = 1 Then
            Me.BTN_MoveUp.Text = "Sposta"
        Else
            Me.BTN_MoveUp.Text = "Move Z."
        End If
        ' A non-empty header renames the second grid column and the move button, so the same
        ' dialog can edit points whose second coordinate is not Z.
        If ZaxisHeader <> "" Then
            Me.COL_Z.HeaderText = ZaxisHeader
            Me.BTN_MoveUp.Text = "Move " & ZaxisHeader
        End If
        GRB_Properties.Visible = False
        GRB_Parameters.Visible = False
        ' The copy is needed because Move and Insert work on SurTemp, even though the grid is
        ' filled from SLINE directly.
        SurTemp = New SurfaceLine
        SurTemp.Copy(SLINE, SurTemp)
        Update_GRID(SLINE)
        ShowDialog()
        ' Points are read straight into SLINE.PT; SurTemp only serves Move and Insert. There is no
        ' OCR, parameter grid or sort prompt here.
        If GetVals Then GetGrid(SLINE.PT)
    End Sub

    Private Sub InitFormLocale()
        ' Delegates to the shared localization routine, which receives the whole form.
        MOD_Localization.InitFormLocale(Me)
    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        ' Setting the flag before Hide matters: hiding ends ShowDialog, and the constructor checks
        ' the flag straight afterwards.
        GetVals = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Rebuilds the point grid with one row per point, labelled PT0, PT1 and so on; any exception,
    ''' such as PT being Nothing, stops the fill silently and leaves Nsize at the last value
    ''' reached.
    ''' </summary>
    Private Sub Update_GRID(ByRef PS As SurfaceLine)
        Dim i, Nsize As Integer
        Dim row(1) As String
        Try
            DGR_L.Rows.Clear()
            Nsize = PS.PT.GetUpperBound(0)
            For i = 0 To Nsize
                row(0) = PS.PT(i).X
                row(1) = PS.PT(i).Y
                Me.DGR_L.Rows.Add(row)
                Me.DGR_L.Rows(i).HeaderCell.Value = "PT" & i.ToString
            Next i
        Catch ex As Exception
        End Try
        'remove extra rows
        Dim nrow As Integer = Me.DGR_L.Rows.Count - 1
        If nrow > Nsize Then
            Try
                Me.DGR_L.Rows.RemoveAt(nrow)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills the per-stage grid from Property1, labelling rows Stage0, Stage1 and so on.
    ''' </summary>
    Private Sub Update_GRIDPROP(ByRef PS As SurfaceLine)
        Dim i As Integer
        Dim row(0) As String
        If PS.ParametersUsed = 0 Then
            ' Column 2 is removed before column 1 so the second index still refers to the intended
            ' column after the first removal.
            Me.DGV_P.Columns.RemoveAt(2)
            Me.DGV_P.Columns.RemoveAt(1)
            Me.DGV_P.Columns.Item(0).HeaderText = PS.PropertyNames(0).ToString
            ReDim row(0)
        End If
        Try
            DGV_P.Rows.Clear()
            Dim Nsize As Integer = PS.Property1.GetUpperBound(0)
            For i = 0 To Nsize
                row(0) = PS.Property1(i)
                DGV_P.Rows.Add(row)
                DGV_P.Rows(i).HeaderCell.Value = "Stage" & i.ToString
            Next i
        Catch ex As Exception
        End Try
    End Sub

    Private Sub GetGrid(ByRef PT() As Dpoint)
        Dim i As Integer
        Dim n As Integer
        Try
            ' n is the index of the last grid row, or -1 when the row count cannot be read.
            n = DGR_L.Rows.Count - 1
        Catch ex As Exception
            n = -1
        End Try
        If n >= 0 Then
            ' The editable placeholder row at the bottom is not a point, so it is left out.
            If DGR_L.Rows(n).IsNewRow Then n = n - 1
            Try
                ' The array is sized from the grid: four rows with a placeholder give n = 2 and
                ' points PT(0) to PT(2); a grid holding only the placeholder gives an empty array
                ' rather than Nothing.
                ReDim PT(n)
            Catch ex As Exception
            End Try
            ReDim Preserve PT(n)
            For i = 0 To n
                PT(i).X = DGR_L.Item(0, i).Value
                PT(i).Y = DGR_L.Item(1, i).Value
            Next i
        Else
            ' A grid with no rows at all leaves the caller's array as Nothing.
            PT = Nothing
        End If
    End Sub

    Private Sub GetParameterGrid(ByRef nCol As Integer, ByRef SP As SurfaceLine)
        ' Any failing row, such as an empty cell or a row beyond Property1's bounds, is skipped
        ' and the loop goes on.
        On Error Resume Next
        Dim i As Integer
        Dim n As Integer = DGV_P.Rows.Count - 1
        If nCol >= 0 Then
            For i = 0 To n
                ' Only the first column is read back, as text, into the stage array at the same
                ' row index.
                SP.Property1(i) = DGV_P.Item(0, i).Value.ToString
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Cancels deleting the first or the last real point; for five points plus the placeholder,
    ''' ntot is 4, so deleting rows 0 and 4 is refused.
    ''' </summary>
    Private Sub DGR_L_UserDeletingRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGR_L.UserDeletingRow
        Dim i As Integer = e.Row.Index
        Dim ntot As Integer = DGR_L.Rows.Count - 1
        If DGR_L.Rows(ntot).IsNewRow Then ntot = ntot - 1
        Dim k As Integer
        Dim ans As String
        If i = 0 Then
            ans = "First row can not be deleted"
            MsgBox(ans, MsgBoxStyle.OkOnly, MyProgName & ": Row can not be deleted")
            e.Cancel = True
            Exit Sub
        End If
        If i = ntot Then        'last row
            ans = "Last row (point at wall) can not be deleted"
            MsgBox(ans, MsgBoxStyle.OkOnly, MyProgName & ": Row can not be deleted")
            e.Cancel = True
            Exit Sub
        End If
        k = e.Row.Index
    End Sub

    Private Sub DGR_L_UserDeletedRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGR_L.UserDeletedRow
        'renumbers rows
        Try
            Dim i As Integer
            Dim NT As Integer = DGR_L.Rows.Count - 1
            ' The loop covers the placeholder row as well, and headers become bare numbers rather
            ' than the PT labels Update_GRID writes.
            For i = 0 To NT
                DGR_L.Rows.Item(i).HeaderCell.Value = i
            Next i
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DGR_L_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGR_L.CellValidating
        Dim iCol As Integer = DGR_L.CurrentCell.ColumnIndex
        Dim iRow As Integer = DGR_L.CurrentCell.RowIndex
        Dim ntot As Integer = DGR_L.Rows.Count - 1
        Dim x As Double
        Dim ans As String
        ' Skipping the placeholder row lets the user leave it without entering a number.
        If DGR_L.Rows(e.RowIndex).IsNewRow Then Exit Sub
        Try
            ' Any text CDbl cannot convert cancels the edit and keeps focus in the cell; the
            ' message shows the full exception text.
            x = CDbl(e.FormattedValue)
        Catch ex As Exception
            ans = ex.ToString
            MsgBox(ans, MsgBoxStyle.OkOnly, MyProgName & ": Value not acceptable")
            e.Cancel = True
            Exit Sub
        End Try
    End Sub

    Private Sub DGR_L_CellValidated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGR_L.CellValidated
        Dim iCol As Integer = DGR_L.CurrentCell.ColumnIndex
        Dim iRow As Integer = DGR_L.CurrentCell.RowIndex
        Dim ntot As Integer = DGR_L.Rows.Count - 1
        Dim x As Double
        Try
            x = CDbl(DGR_L.Item(iCol, iRow).Value)
        Catch ex As Exception
            GoTo 1000
        End Try

        Exit Sub


1000:
        Exit Sub

    End Sub


    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        ' Hides without setting GetVals, so the constructor skips the write-back after ShowDialog
        ' returns.
        Me.Hide()
    End Sub

    Private Sub BTN_MoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_MoveUp.Click
        Try
            ' A non-numeric shift makes CDbl throw, and the Catch drops the whole action without a
            ' message.
            Dim dy As Double = CDbl(TXT_MoveUp.Text)
            ' Reading the grid first keeps unsaved edits, which the rebuild by Update_GRID would
            ' otherwise discard.
            GetGrid(SurTemp.PT)
            SurTemp.Move(0, dy)
            Update_GRID(SurTemp)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BTN_MoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Move.Click
        Try
            Dim dy As Double = CDbl(TXT_MoveDown.Text)
            GetGrid(SurTemp.PT)
            ' Same as moving up but negated: a value of 2 in TXT_MoveDown shifts every point by -2
            ' in the second coordinate.
            SurTemp.Move(0, -dy)
            Update_GRID(SurTemp)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BTN_Insert_L_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Insert_L.Click
        Try
            Dim i As Integer = DGR_L.CurrentRow.Index
            GetGrid(SurTemp.PT)
            ' Requires a current row past the first and at least three points.
            If i >= 1 And SurTemp.PT.GetUpperBound(0) > 1 Then
                ' Inserts the midpoint of the current point and the one before it; with (0,0) and
                ' (4,2) and row 1 current, (2,1) goes in at index 1.
                Dim xx As Double = 0.5 * (SurTemp.PT(i - 1).X + SurTemp.PT(i).X)
                Dim yy As Double = 0.5 * (SurTemp.PT(i - 1).Y + SurTemp.PT(i).Y)
                SurTemp.InsertPoint(SurTemp, i, xx, yy)
                Update_GRID(SurTemp)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_OCR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_OCR.Validated
        ' Clears the error icon once the OCR text has passed validation.
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_OCR_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_OCR.Validating
        Dim value As Double
        Try
            ' A non-positive or non-numeric entry raises here, which cancels leaving the box and
            ' shows the message beside it.
            ValidatePositiveNumber(sender)
            value = sender.Text
            ' Positive values below 1 are replaced by 1; typing 0.4 leaves "1" in the box.
            If value < 1.0 Then
                value = 1.0
                TXT_OCR.Text = 1
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
            Exit Sub
        End Try
        Exit Sub
    End Sub
    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The flag is true while the dialog is shown and cleared when it is hidden by OK or
        ' Cancel.
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then
            VoiceOffForForm = False
        End If
    End Sub

    ''' <summary>
    ''' The grid is cleared only when the first valid line is added, so empty or invalid text keeps
    ''' the existing points. Pasted points live only in the grid until OK, Move or Insert reads them
    ''' through GetGrid. Move and Insert rebuild the grid from SurTemp.
    ''' </summary>
    Private Sub btnPasteClipboard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_PasteFromClipboard.Click
        ' Get text from clipboard

        Dim clipboardText As String = Clipboard.GetText()
        If String.IsNullOrWhiteSpace(clipboardText) Then
            MessageBox.Show("Clipboard is empty or invalid.")
            Return
        End If

        ' Parse each line from the clipboard text

        Dim lines() As String = clipboardText.Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        Dim index As Integer = -1
        For Each line As String In lines
            ' Split each line into columns using the tab or comma character

            Dim columns() As String = line.Split(New Char() {ControlChars.Tab, ","c}, StringSplitOptions.RemoveEmptyEntries)

            ' Add X and Z values to the grid

            If columns.Length = 2 Then
                Dim xValue As Double
                Dim zValue As Double

                ' Both values are parsed with the current culture's number format; a line is added
                ' only if both parse.
                If Double.TryParse(columns(0), xValue) AndAlso Double.TryParse(columns(1), zValue) Then
                    ' The first accepted line clears the existing rows.
                    If index = -1 Then DGR_L.Rows.Clear()
                    DGR_L.Rows.Add(New Object() {xValue, zValue})
                    index += 1
                    ' index follows the row just added, so headers run PT0, PT1 and so on from the
                    ' first accepted line.
                    DGR_L.Rows(index).HeaderCell.Value = "PT" & index
                Else
                    MessageBox.Show(String.Format("Invalid numeric data: {0}", line))
                End If
            Else
                MessageBox.Show(String.Format("Invalid line format: {0}", line))
            End If
        Next
    End Sub

End Class
End Namespace
