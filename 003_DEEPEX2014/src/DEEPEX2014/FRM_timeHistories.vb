' Lets the user edit the project's time-history multipliers on working copies, and writes them
' back to the project only when the accept handler runs. Each record is either a sine function,
' described by amplitude, frequency and phase, or a user table of time and multiplier pairs. The
' list box selection picks which copy the form shows. recordToForm loads that copy into the
' controls, and FormToRecord writes the controls back into it. Every edit path ends in drawPoints,
' which plots the selected copy. triggerCellChange is turned off while the form is filled from
' code, so that the change handlers do not write half-loaded controls back into a record.
Namespace DEEPEX2014
Public Class FRM_timeHistories
    ''' <summary>
    ''' Set to true by a Ctrl key-down and false by a Ctrl key-up in the grid; DGV_data_KeyDown
    ''' reads it to detect a Ctrl+V paste.
    ''' </summary>
    Public control_pressed As Boolean = Nothing
    ''' <summary>
    ''' Holds the working copies that every handler edits; its indexes match the list box items one
    ''' to one.
    ''' </summary>
    Public timehistoryMultiplierTemp As New List(Of timeHistoryMultiplier)
    ''' <summary>
    ''' While false, the cell, combo box and text validation handlers do not call FormToRecord.
    ''' </summary>
    Public triggerCellChange As Boolean = True

    Sub New(ByRef yaxisName As String, Optional ByRef THindex As Integer = Nothing)

        ' This call is required by the designer.
        InitializeComponent()
        Me.LST_Records.SelectionMode = SelectionMode.One

        ' Add any initialization after the InitializeComponent() call.
        Me.TabControl1.ItemSize = New Size(0, 1)
        Me.TabControl1.SizeMode = TabSizeMode.Fixed
        ' Each record is copied with copyMe, so edits stay in this list and closing through
        ' BTNCancel leaves Project3D unchanged.
        For i = 0 To Project3D.TimeHistoryMultipliers.Count - 1
            timehistoryMultiplierTemp.Add(Project3D.TimeHistoryMultipliers(i).copyMe())
        Next

        For i = 0 To timehistoryMultiplierTemp.Count - 1
            Me.LST_Records.Items.Add(timehistoryMultiplierTemp(i).name)
        Next
        If timehistoryMultiplierTemp.Count > 0 Then
            Me.GroupBox3.Enabled = True
        End If
        If Me.LST_Records.Items.Count > 0 Then
            ' When THindex is omitted it is 0, so the first record is selected; setting the index
            ' raises LST_Records_SelectedIndexChanged, which loads that record into the controls.
            LST_Records.SelectedIndex = THindex

            Me.drawPoints()
        End If
        CVP_Multiplier.YAxisTitle = yaxisName
    End Sub

    Sub recordToForm(ByRef record As timeHistoryMultiplier)
        Me.TXT_Name.Text = record.name
        Me.CBX_THistType.SelectedIndex = record.type
        ' The combo box index and the tab index both equal the record type: 0 is the sine tab and
        ' 1 is the table tab.
        Me.TabControl1.SelectedIndex = record.type
        Me.TXT_trig_A.Text = record.Amplitude
        Me.TXT_trig_f.Text = record.fo
        Me.TXT_trig_phi.Text = record.phi


        ' The grid is rebuilt from the record's t and m lists in order; a sine record's lists are
        ' emptied by FormToRecord, so it shows an empty grid.
        Me.DGV_data.Rows.Clear()
        For i = 0 To record.m.Count - 1
            Me.DGV_data.Rows.Add({CStr(record.t(i)), CStr(record.m(i))})
        Next


        Me.drawPoints()

    End Sub

    Sub FormToRecord(ByRef record As timeHistoryMultiplier)
        ' Both lists are cleared before the type is checked, so a sine record always ends up with
        ' no table points, and a table record is rebuilt entirely from the grid rows.
        record.t.Clear()
        record.m.Clear()
        record.name = Me.TXT_Name.Text
        record.type = Me.CBX_THistType.SelectedIndex
        If record.type = record.const_type_trig Then
            Me.TabControl1.SelectedIndex = 0
            record.Amplitude = Me.TXT_trig_A.Text
            record.fo = Me.TXT_trig_f.Text
            record.phi = Me.TXT_trig_phi.Text
        ElseIf record.type = record.const_type_user Then
            Me.TabControl1.SelectedIndex = 1
            ' Grid cell values are copied as they stand, row by row, so t(i) and m(i) stay paired.
            For i = 0 To Me.DGV_data.Rows.Count - 1
                record.t.Add(Me.DGV_data.Rows(i).Cells(0).Value)
                record.m.Add(Me.DGV_data.Rows(i).Cells(1).Value)
            Next
        End If
    End Sub

    Private Sub New_record_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_New1.Click
        ' The new record takes the name "record N", where N is the new count; for example, with 3
        ' records the new one is "record 4", and the 0 passed in is the type.
        timehistoryMultiplierTemp.Add(New timeHistoryMultiplier("record " & timehistoryMultiplierTemp.Count + 1, 0))
        LST_Records.Items.Add(timehistoryMultiplierTemp(timehistoryMultiplierTemp.Count - 1).name)
        ' Loading is wrapped in the flag so that the combo box and grid events raised by
        ' recordToForm do not write into the record being loaded.
        Me.triggerCellChange = False
        recordToForm(timehistoryMultiplierTemp(timehistoryMultiplierTemp.Count - 1))
        Me.triggerCellChange = True
        Me.LST_Records.SelectedIndex = timehistoryMultiplierTemp.Count - 1
        Me.GroupBox3.Enabled = True
    End Sub

    Private Sub RBTN_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_Delete1.Click
        Dim index As Integer
        index = Me.LST_Records.SelectedIndex
        ' The handler refuses when nothing is selected or only one record is left, so the list
        ' never becomes empty through this button.
        If index < 0 Or Me.LST_Records.Items.Count = 1 Then
            MsgBox("Cannot delete all time history records.", MsgBoxStyle.Exclamation)
        Else
            ' The same index is removed from both the working list and the list box so that they
            ' stay aligned.
            timehistoryMultiplierTemp.RemoveAt(index)
            LST_Records.Items.RemoveAt(index)
            Me.drawPoints()
        End If
    End Sub

    Private Sub LST_Records_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LST_Records.SelectedIndexChanged
        Me.triggerCellChange = False
        If Me.LST_Records.SelectedIndex > -1 Then
            recordToForm(timehistoryMultiplierTemp(Me.LST_Records.SelectedIndex))
        End If
        Me.triggerCellChange = True
    End Sub

    Private Sub TXT_Name_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_Name.Validated
        If Me.LST_Records.SelectedIndex > -1 Then
            ' Runs on Validated, not on each keystroke, so the list box entry is renamed only when
            ' the name box loses focus.
            timehistoryMultiplierTemp(Me.LST_Records.SelectedIndex).name = Me.TXT_Name.Text
            Me.LST_Records.Items(Me.LST_Records.SelectedIndex) = Me.TXT_Name.Text
        End If
    End Sub

    Private Sub BTNOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_THtype.Click


        ' The project is given this working list itself, not a copy.
        Project3D.TimeHistoryMultipliers = timehistoryMultiplierTemp
        Me.Close()


    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_addPoint.Click
        Me.DGV_data.Rows.Add({CStr(0), CStr(0)})
        drawPoints()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_deletePoint.Click

        ' Removes the row of each selected cell, then writes the remaining grid back into the
        ' selected record.
        For Each cell In Me.DGV_data.SelectedCells
            If cell.Selected Then
                Me.DGV_data.Rows.RemoveAt(cell.RowIndex)

            End If
        Next
        If LST_Records.SelectedIndex > -1 Then
            FormToRecord(timehistoryMultiplierTemp(LST_Records.SelectedIndex))
        End If
        drawPoints()
    End Sub
    Private Sub DGV_data_Keyup(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV_data.KeyUp
        If e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Control Or e.KeyCode = Keys.LControlKey Or e.KeyCode = Keys.RControlKey Then
            control_pressed = False
        End If
    End Sub
    Private Sub DGV_data_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV_data.KeyDown
        If e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Control Or e.KeyCode = Keys.LControlKey Or e.KeyCode = Keys.RControlKey Then
            control_pressed = True
        End If

        ' Ctrl+V is recognized only after a Ctrl key-down was seen in the grid; the flag is
        ' cleared at once, so each paste needs Ctrl pressed again.
        If e.KeyCode = Keys.V And control_pressed Then
            control_pressed = False
            Dim clipboardContents As String = ""
            clipboardContents = Clipboard.GetText
            Dim columns As String() = Split("	", vbNewLine)
            ' The clipboard text is split into lines, and each line into tab-separated fields,
            ' which matches a two-column range copied from a spreadsheet.
            Dim rows As String() = Split(clipboardContents, vbNewLine)
            For Each row As String In rows
                ' Split row into cells.
                columns = Split(row, vbTab)
                ' Lines without exactly two fields, such as the empty line after a trailing
                ' newline, are skipped without a message.
                If columns.Length = 2 Then
                    If IsNumeric(columns(0)) And IsNumeric(columns(1)) Then
                        Me.DGV_data.Rows.Add({columns(0), columns(1)})
                    Else
                        MsgBox("Incorect Format: matrix with two columns time (sec) and Multiplier (number)!!! ")
                        ' Stops at the first non-numeric pair; rows added before it stay in the
                        ' grid but are not written to the record, because FormToRecord is not
                        ' reached.
                        Exit Sub
                    End If
                End If
            Next
            If LST_Records.SelectedIndex > -1 Then
                FormToRecord(timehistoryMultiplierTemp(LST_Records.SelectedIndex))
            End If

            Me.drawPoints()

        End If
    End Sub

    Private Sub DGV_data_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_data.CellValidated

        ' Grid edits are stored only for user changes and only when the edited cell is numeric;
        ' the plot is redrawn either way.
        If Me.triggerCellChange Then
            If IsNumeric(Me.DGV_data.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                If LST_Records.SelectedIndex > -1 Then
                    FormToRecord(timehistoryMultiplierTemp(LST_Records.SelectedIndex))
                End If
            Else
                MsgBox("add Numeric values!", MsgBoxStyle.Critical)
            End If
        End If
        drawPoints()

    End Sub
    Friend Sub drawPoints()
        If LST_Records.SelectedIndex > -1 Then
            ' Type 0 is the sine record and type 1 is the table record, the same values the combo
            ' box index uses.
            If timehistoryMultiplierTemp(LST_Records.SelectedIndex).type = 0 Then
                Try
                    CVP_Multiplier.clearCurves()
                    Dim x(100) As Double
                    Dim y(100) As Double
                    Dim fo As Double = timehistoryMultiplierTemp(LST_Records.SelectedIndex).fo

                    For i = 0 To 100
                        ' The sine is sampled at 101 points over min(6, 4/fo) seconds, which is
                        ' four periods but never more than 6 s; for example, fo = 2 gives 2 s and
                        ' fo = 0.5 gives 6 s, and fo = 0 gives 4/0 = infinity, so the span is 6 s.
                        x(i) = i / 100 * Math.Min(6, 4 / fo)
                        ' phi is added to the sine's argument directly, so it is taken in radians.
                        y(i) = timehistoryMultiplierTemp(LST_Records.SelectedIndex).Amplitude * Math.Sin(x(i) * 2 * Math.PI * fo + timehistoryMultiplierTemp(LST_Records.SelectedIndex).phi)
                    Next
                    CVP_Multiplier.addCurve(New correlationControl.GraphCurve(timehistoryMultiplierTemp(LST_Records.SelectedIndex).name, Drawing.Color.Black, x, y))
                Catch ex As Exception

                End Try
            ElseIf timehistoryMultiplierTemp(LST_Records.SelectedIndex).type = 1 Then
                Try
                    CVP_Multiplier.clearCurves()

                    Dim x(timehistoryMultiplierTemp(LST_Records.SelectedIndex).m.Count - 1) As Double
                    Dim y(timehistoryMultiplierTemp(LST_Records.SelectedIndex).m.Count - 1) As Double

                    ' The table is plotted in stored order, using t as x and m as y.
                    For i = 0 To timehistoryMultiplierTemp(LST_Records.SelectedIndex).m.Count - 1
                        x(i) = timehistoryMultiplierTemp(LST_Records.SelectedIndex).t(i)
                        y(i) = timehistoryMultiplierTemp(LST_Records.SelectedIndex).m(i)
                    Next
                    CVP_Multiplier.addCurve(New correlationControl.GraphCurve(timehistoryMultiplierTemp(LST_Records.SelectedIndex).name, Drawing.Color.Black, x, y))
                Catch ex As Exception

                End Try
            End If
        End If

    End Sub


    Private Sub CBX_THistType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBX_THistType.SelectedIndexChanged
        If triggerCellChange Then
            ' Only the type is changed here; the other record fields stay until FormToRecord runs.
            timehistoryMultiplierTemp(LST_Records.SelectedIndex).type = Me.CBX_THistType.SelectedIndex
            Me.TabControl1.SelectedIndex = Me.CBX_THistType.SelectedIndex
            drawPoints()
        End If
    End Sub

    Private Sub TXT_trig_A_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TXT_trig_A.Validated, TXT_trig_f.Validated, TXT_trig_phi.Validated

        If triggerCellChange Then
            ' sender is whichever of the three sine text boxes lost focus; a non-numeric entry is
            ' replaced with 1 and not stored.
            If IsNumeric(sender.Text) Then
                If LST_Records.SelectedIndex > -1 Then
                    FormToRecord(timehistoryMultiplierTemp(LST_Records.SelectedIndex))
                End If
            Else
                MsgBox("add Numeric values!", MsgBoxStyle.Critical)
                sender.text = 1
            End If
        End If
        drawPoints()

    End Sub

    Private Sub BTN_ngaImport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_ngaImport.Click
        Dim dialog As New OpenFileDialog()
        dialog.FileName = ""
        Dim dir As String = ParentDirectory & "TXTdata\earthquakes"
        If My.Computer.FileSystem.DirectoryExists(dir) Then dialog.InitialDirectory = dir
        If dialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim mlist As New List(Of Double)
        Dim dt As Double = 0
        Using reader As New System.IO.StreamReader(dialog.FileName)
            Dim line As String()
            Dim num_line As Integer = 1
            While Not reader.EndOfStream
                If num_line <= 3 Then
                    line = reader.ReadLine.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                ElseIf num_line = 4 Then
                    line = reader.ReadLine.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    For i = 0 To line.GetUpperBound(0)
                        If line(i) = "DT=" And i < line.GetUpperBound(0) Then
                            If IsNumeric(line(i + 1)) Then dt = line(i + 1)
                        End If
                    Next
                    ' When no positive step was found, FRM_addNGAdt is shown before reading goes
                    ' on.
                    If dt <= 0 Then
                        Dim addt As New FRM_addNGAdt(dt)
                        addt.ShowDialog()
                    End If
                Else
                    line = reader.ReadLine.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    For i = 0 To line.GetUpperBound(0)
                        mlist.Add(line(i))
                    Next

                End If

                num_line += 1
            End While
        End Using
        If mlist.Count > 0 Then adAlistvalues(mlist, dt)


    End Sub

    Private Sub adAlistvalues(ByRef a As List(Of Double), ByRef dt As Double)
        Me.DGV_data.Rows.Clear()
        For i = 0 To a.Count - 1
            ' Row i gets time i*dt, so the record is sampled evenly from 0; for example, with dt =
            ' 0.01 the third value (i = 2) is placed at 0.02 s.
            Me.DGV_data.Rows.Add({CStr(i * dt), CStr(a(i))})
        Next


        If LST_Records.SelectedIndex > -1 Then
            FormToRecord(timehistoryMultiplierTemp(LST_Records.SelectedIndex))
        End If
        drawPoints()
    End Sub
End Class
End Namespace
