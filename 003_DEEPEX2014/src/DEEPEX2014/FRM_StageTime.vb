' Edits the start date, end date, duration and overlap of each construction stage of a design
' section in a modal dialog, holding them in four parallel arrays indexed by stage number. The
' constructor copies the parent section's stage list into the arrays and opens on one stage. After
' OK it writes the arrays back to stage set 0 and to every wall's stage set. While the form is
' open, the text boxes and the two calendars edit the stage in nST_T, and the grid edits whichever
' row the user leaves. With auto-track checked, a change to a stage recomputes every later stage:
' each one starts at the previous end minus its overlap and ends at its start plus its duration.
Imports DEEPEX2014.MOD_StageClass
Namespace DEEPEX2014
Public Class FRM_StageTime
    ''' <summary>
    ''' Parallel per-stage arrays, all sized to the parent section's stage count by
    ''' UpdateGenPamFromStage: start date, end date, duration in days and overlap in days with the
    ''' previous stage.
    ''' </summary>
    Private D_ST() As Date
    Private D_EN() As Date
    Private D_DUR() As Double
    Private D_OVER() As Double
    ''' <summary>
    ''' Index of the stage that the text boxes and calendars currently edit.
    ''' </summary>
    Private nST_T As Integer
    ''' <summary>
    ''' Set only by OK, and the constructor writes the arrays back only when it is True, so Cancel
    ''' or closing the window discards every edit.
    ''' </summary>
    Private GetMyVals As Boolean = False
    ''' <summary>
    ''' Section whose stages are edited; the constructor replaces it with its parent section.
    ''' </summary>
    Private nSectionCur As Integer
    ' The dates each calendar last raised DateChanged with: Mono raises it on every SetDate and
    ' SetSelectionRange, also when the selection stays the same, where .NET raises it only when
    ' the selection changes; a repeat is skipped as .NET never raises it.
    Private LastStart, LastEnd As Date

    ''' <summary>
    ''' Builds the form only to record its controls into the given XML document; no stage data is
    ''' loaded and the dialog is not shown.
    ''' </summary>
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' Opens the dialog on stage MyN of section nSectionCur1 and blocks in ShowDialog until OK or
    ''' Cancel hides the form or it is closed.
    ''' </summary>
    Sub New(ByVal MyN As Integer, ByVal nSectionCur1 As Integer)
        ''default constructor if call from main form contextual menu
        InitializeComponent()
        InitFormLocale()
        With Project3D

            ''first get general parameters to the form
            nSectionCur = nSectionCur1

            ''force the current section to the parent section
            nSectionCur = GetMyDSparent(.DesignSections, nSectionCur)

            ' Reads the stages of the parent section, where all writes after the dialog go.
            UpdateGenPamFromStage(.DesignSections(nSectionCur).Staging(0).S)

            nST_T = MyN
            Try
                UpdateForm_1(i:=MyN, tempDGR:=True)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

            DGR.Select()

            ' ShowDialog returns as soon as the form is hidden, which both buttons do.
            Me.ShowDialog()

            ''update form on close at main form level
            If GetMyVals Then
                UpdateBitmapsNow(.DesignSections, False, nSectionCur)

                ''get data back to stage for the default wall 1
                GetDataToStage(.DesignSections(nSectionCur).Staging(0).S)

                ' Walls are numbered from 1 to GetNumberOfWalls in Staging, after entry 0, and
                ' each gets the same times; GetDataToStage needs each of these lists to hold no
                ' more stages than the arrays.
                If .DesignSections(nSectionCur).GetNumberOfWalls() > 0 Then
                    Dim n1 As Integer = .DesignSections(nSectionCur).GetNumberOfWalls()
                    For i As Integer = 1 To n1
                        GetDataToStage(.DesignSections(nSectionCur).Staging(i).S)
                    Next
                End If

                ' Runs only after every stage list holds the new times.
                ExamineAllLinks(nSectionCur, .DesignSections)

            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads stage i from the arrays into the calendars, the text boxes and the title, and redraws
    ''' the grid when tempDGR is True. Any exception, such as i lying outside the arrays, is
    ''' swallowed and leaves the controls partly updated.
    ''' </summary>
    Private Sub UpdateForm_1(ByVal i As Integer, ByRef tempDGR As Boolean)
        Try
            Dim n1 = D_ST.GetUpperBound(0)

            ' SetDate raises DateChanged, so the calendar handlers run here against stage nST_T,
            ' which can differ from i. The constructor sets nST_T to MyN before calling this.
            CAL_START.SetDate(D_ST(i))
            CAL_END.SetDate(D_EN(i))
            TXT_Duration.Text = D_DUR(i)
            TXT_Overlap.Text = D_OVER(i)
            Me.Text = "Time Options for Stage #" & i

            ' Stage 0 has no previous stage to overlap, so its overlap box is locked.
            If i = 0 Then
                TXT_Overlap.Enabled = False
            Else
                TXT_Overlap.Enabled = True
            End If

            If tempDGR = True Then
                UpdateStageTimeDGR(DGR)
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Resizes the four arrays to ST.Count and copies each stage's times in by index; an empty list
    ''' leaves zero-length arrays.
    ''' </summary>
    Private Sub UpdateGenPamFromStage(ByRef ST As Collections.Generic.List(Of Stage))
        '' put data in the form from the ST parameter
        Dim n0, n1 As Integer

        n1 = ST.Count - 1
        ReDim D_ST(n1)
        ReDim D_EN(n1)
        ReDim D_DUR(n1)
        ReDim D_OVER(n1)

        For n0 = 0 To n1
            D_ST(n0) = ST(n0).Stage_StartDate
            D_EN(n0) = ST(n0).Stage_EndDate
            D_DUR(n0) = ST(n0).Stage_Duration
            D_OVER(n0) = ST(n0).Stage_Overlap
        Next

    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the arrays with one row per stage headed "#n". Columns 0 to 3 hold
    ''' the start, the date part of the end, the duration and the overlap. An error part way through
    ''' stops the loop quietly and keeps the rows already added.
    ''' </summary>
    Private Sub UpdateStageTimeDGR(ByRef D1 As DataGridView)
        Dim n0, n1 As Integer
        Try
            D1.Rows.Clear()
        Catch
        End Try

        Try
            n1 = D_ST.GetUpperBound(0)
            DGR.RowHeadersWidth = 30


            For n0 = 0 To n1
                D1.Rows.Add()
                D1.RowHeadersVisible = True
                D1.Rows(n0).HeaderCell.Value = "#" & n0
                Try
                    D1.Item(0, n0).Value = D_ST(n0)
                Catch ex As Exception
                    D1.Item(0, n0).Value = Date.Today
                End Try

                Try
                    D1.Item(1, n0).Value = D_EN(n0).Date
                Catch ex As Exception
                    D1.Item(1, n0).Value = Date.Today
                End Try

                D1.Item(2, n0).Value = D_DUR(n0)
                D1.Item(3, n0).Value = D_OVER(n0)
            Next
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Hiding rather than closing returns control to the constructor with the arrays intact, and
    ''' GetMyVals tells it to write them back.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        GetMyVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Throws with a message for empty, non-numeric or negative text. The text is converted to Long
    ''' before the sign check, so a value such as "-0.4" rounds to 0 and passes.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If
        Dim isNumber As Boolean
        Dim sText As String
        Dim nValue As Long

        sText = sender.Text
        isNumber = IsNumeric(sText)

        If Not isNumber Then
            Throw New Exception("Enter a numeric value")
        End If

        If isNumber Then
            nValue = sender.Text
            If nValue < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Empty text is replaced by "0" and accepted, while other non-numeric text throws. No sign
    ''' check is made here; callers add their own.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            sender.Text = "0"
            Exit Sub
        End If

        Dim isNumber As Boolean
        Dim sText As String

        sText = sender.Text
        isNumber = IsNumeric(sText)

        If Not isNumber Then
            Throw New Exception("Enter a numeric value")
        End If

    End Sub

    ''' <summary>
    ''' Runs after Validating has accepted the text, so CDbl gets a number. The new duration moves
    ''' the stage's end date, and its start stays put.
    ''' </summary>
    Private Sub TXT_DURATION_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_Duration.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sText As String

        sText = sender.text

        Try
            D_DUR(nST_T) = CDbl(sText)
            ''update the end date
            D_EN(nST_T) = DateAdd(DateInterval.Day, D_DUR(nST_T), D_ST(nST_T))
            ' SetDate raises CAL_END.DateChanged, whose handler stores the end and recomputes the
            ' duration from the two dates.
            CAL_END.SetDate(D_EN(nST_T))

            ''GRID RELOADED BY CAL_END ACTION

            If CHK_AutoTrack.Checked = True Then
                AutoTrack_DateChanges(nST_T)
            End If

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Cancelling keeps focus in the box and shows the message until the text is a number of at
    ''' least 0; empty text becomes "0" through ValidateNumber.
    ''' </summary>
    Private Sub TXT_DURATION_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Duration.Validating
        Try
            ValidateNumber(sender)
            Dim dValue As Double = sender.text
            If dValue < 0 Then
                Throw New Exception("Value must be positive or zero")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' For a later stage the overlap moves its start to the previous stage's end minus the overlap:
    ''' a previous end of 10 March and an overlap of 3 give a start of 7 March. The stored end and
    ''' duration keep their values.
    ''' </summary>
    Private Sub TXT_OVER_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_Overlap.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sText As String

        sText = sender.text

        Try
            D_OVER(nST_T) = CDbl(sText)

            If nST_T > 0 Then
                D_ST(nST_T) = DateAdd(DateInterval.Day, -D_OVER(nST_T), D_EN(nST_T - 1))
            End If

            If CHK_AutoTrack.Checked = True Then
                AutoTrack_DateChanges(nST_T)
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub TXT_OVER_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Overlap.Validating
        Try
            ValidateNumber(sender)
            Dim dValue As Double = sender.text
            If dValue < 0 Then
                Throw New Exception("Value must be positive or zero")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only clears the error mark; BTN_MoveAll_Click applies the shift.
    ''' </summary>
    Private Sub TXT_MOVE_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_MoveAll.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sText As String

        sText = sender.text

    End Sub

    ''' <summary>
    ''' Any numeric value is accepted, negative included, so the move can go back in time; empty
    ''' text becomes "0".
    ''' </summary>
    Private Sub TXT_MOVE_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_MoveAll.Validating
        Try
            ValidateNumber(sender)
            Dim dValue As Double = sender.text

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Re-chains every stage after nCH from the one before it, leaves stage nCH and the earlier
    ''' ones untouched, and always redraws the grid. Example: stage 1 ends on 10 March, so stage 2,
    ''' with overlap 2 and duration 5, starts on 8 March and ends on 13 March, and stage 3 then
    ''' chains from 13 March.
    ''' </summary>
    Private Sub AutoTrack_DateChanges(ByVal nCH As Integer)
        Dim n0, n1 As Integer
        n1 = D_ST.GetUpperBound(0)

        ''AUTODATE DURATION / OVERLAP
        If nCH < n1 Then

            For n0 = nCH + 1 To n1
                D_ST(n0) = D_ST(n0 - 1)
                D_ST(n0) = DateAdd(DateInterval.Day, -D_OVER(n0), D_EN(n0 - 1))
                D_EN(n0) = DateAdd(DateInterval.Day, D_DUR(n0), D_ST(n0))
            Next

        End If

        UpdateStageTimeDGR(DGR)

    End Sub

    ''' <summary>
    ''' Accepts an end date on or after the start calendar's date and derives the duration from it.
    ''' An earlier end is refused by resetting the calendar to the stored end.
    ''' </summary>
    Private Sub CAL_END_DateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles CAL_END.DateChanged
        '' stage duration is changed, directly, by play with end date
        '' if the end date gives negative duration, reset 

        '' duration can be changed
        If e.Start = LastEnd Then Exit Sub
        LastEnd = e.Start
        Try
            If CAL_START.SelectionEnd > e.Start Then
                ' This SetDate raises DateChanged again with the stored date, which differs from
                ' LastEnd, so the handler runs again for it.
                CAL_END.SetDate(D_EN(nST_T))
                UpdateStageTimeDGR(DGR)
            Else
                ''update duration
                ''the end date is changed in the form
                D_EN(nST_T) = e.Start
                ' Collapses the selection to the one day; any DateChanged this raises repeats
                ' LastEnd and is skipped.
                CAL_END.SetSelectionRange(D_EN(nST_T), D_EN(nST_T))

                ' OADate values count days, so the difference is the length in days: a start of 1
                ' March and an end of 11 March give 10.
                D_DUR(nST_T) = D_EN(nST_T).ToOADate - D_ST(nST_T).ToOADate
                TXT_Duration.Text = D_DUR(nST_T)

                If CHK_AutoTrack.Checked = True Then
                    AutoTrack_DateChanges(nST_T)
                Else
                    UpdateStageTimeDGR(DGR)
                End If

            End If


        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Moves the current stage's start while its end stays fixed, so the duration, and for a later
    ''' stage the overlap, is recomputed instead of the end shifting.
    ''' </summary>
    Private Sub CAL_START_DateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles CAL_START.DateChanged
        ''global shift of start date
        ''no change on duration
        If e.Start = LastStart Then Exit Sub
        LastStart = e.Start

        Try
            Dim n1 As Integer
            n1 = D_ST.GetUpperBound(0)

            ''the start date is changed in the form => has meaning if x < wall one end
            If nST_T > 0 Then
                ' A later stage needs its start strictly before its own end and strictly before
                ' the previous stage's end; otherwise the calendar is reset to the stored start.
                If e.Start >= CAL_END.SelectionEnd Then
                    CAL_START.SetDate(D_ST(nST_T))
                    UpdateStageTimeDGR(DGR)
                ElseIf e.Start >= D_EN(nST_T - 1) Then
                    CAL_START.SetDate(D_ST(nST_T))
                    UpdateStageTimeDGR(DGR)
                Else
                    ' Example: a previous end of 10 March, a new start of 7 March and an own end
                    ' of 20 March give an overlap of 3 and a duration of 13.
                    D_ST(nST_T) = e.Start
                    CAL_START.SetSelectionRange(D_ST(nST_T), D_ST(nST_T))

                    ''update duration
                    D_DUR(nST_T) = D_EN(nST_T).ToOADate - D_ST(nST_T).ToOADate

                    ''update overlap
                    D_OVER(nST_T) = D_EN(nST_T - 1).ToOADate - D_ST(nST_T).ToOADate

                    TXT_Duration.Text = D_DUR(nST_T)
                    TXT_Overlap.Text = D_OVER(nST_T)

                    If CHK_AutoTrack.Checked = True Then
                        AutoTrack_DateChanges(nST_T)
                    Else
                        UpdateStageTimeDGR(DGR)
                    End If

                End If
            End If


            ' Stage 0 only needs a start no later than its end, so a zero duration is allowed, and
            ' its overlap is forced to 0.
            If nST_T = 0 Then
                If CAL_END.SelectionEnd < e.Start Then
                    CAL_START.SetDate(D_ST(nST_T))
                    UpdateStageTimeDGR(DGR)
                Else
                    D_ST(nST_T) = e.Start
                    CAL_START.SetSelectionRange(D_ST(nST_T), D_ST(nST_T))

                    D_DUR(nST_T) = D_EN(nST_T).ToOADate - D_ST(nST_T).ToOADate
                    TXT_Duration.Text = D_DUR(nST_T)
                    TXT_Overlap.Text = 0

                    D_OVER(nST_T) = 0

                    If CHK_AutoTrack.Checked = True Then
                        AutoTrack_DateChanges(nST_T)
                    Else
                        UpdateStageTimeDGR(DGR)
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the arrays into ST by index. ST must not hold more stages than the arrays, and extra
    ''' array entries are ignored.
    ''' </summary>
    Private Sub GetDataToStage(ByRef ST As Collections.Generic.List(Of Stage))
        Dim n0, n1 As Integer

        ''get data from the form into a stage structure

        n1 = ST.Count - 1


        For n0 = 0 To n1
            ST(n0).Stage_Duration = D_DUR(n0)
            ST(n0).Stage_EndDate = D_EN(n0)
            ST(n0).Stage_Overlap = D_OVER(n0)
            ST(n0).Stage_StartDate = D_ST(n0)
        Next

    End Sub

    ''' <summary>
    ''' Shifts every start and end by the same number of days, so durations and overlaps keep their
    ''' values. A move of -3 puts a stage running from 5 to 10 March at 2 to 7 March.
    ''' </summary>
    Private Sub BTN_MoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_MoveAll.Click
        Dim n0, n1 As Integer
        Dim dMove As Double
        dMove = CDbl(TXT_MoveAll.Text)

        n1 = D_ST.GetUpperBound(0)
        For n0 = 0 To n1
            D_ST(n0) = DateAdd(DateInterval.Day, dMove, D_ST(n0))
            D_EN(n0) = DateAdd(DateInterval.Day, dMove, D_EN(n0))
        Next

        ' Reloads the calendars for the current stage and redraws the grid from the shifted
        ' arrays.
        UpdateForm_1(nST_T, True)

    End Sub

    ''' <summary>
    ''' Commits a grid edit into the arrays when the user leaves a cell, then reloads the side
    ''' controls for that row without rebuilding the grid. A date that cannot be parsed cancels
    ''' silently. A non-numeric or negative duration or overlap shows a message and cancels, which
    ''' keeps the user in the cell.
    ''' </summary>
    Private Sub DGR_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGR.CellValidating
        ''form level work: triggers for DGR work
        ''whatever the column changed - executed after left DGR


        Try
            Dim nItem, ncol As Integer
            Dim sText As String
            Dim dDate As Date
            Dim dValue As Double

            nItem = e.RowIndex
            ncol = e.ColumnIndex

            ' nST_T is set here, to the row being left, and by the constructor to the stage it
            ' opens on. The text boxes and calendars always edit stage nST_T.
            nST_T = nItem

            Select Case ncol

                Case 0 ''date start
                    Try
                        sText = e.FormattedValue
                        If Date.TryParse(sText, dDate) Then
                            D_ST(nItem) = dDate
                            ' UpdateForm_1 pushes the new date into the calendars, so their
                            ' DateChanged handlers then run on this row just as for a calendar
                            ' edit.
                            UpdateForm_1(nST_T, False)
                        Else
                            e.Cancel = True
                        End If
                    Catch ex As Exception
                        sText = "Value must be proper date value."
                        MsgBox(sText, MsgBoxStyle.OkOnly, MyProgName & ": Value error")
                        e.Cancel = True
                    End Try

                Case 1 ''date end
                    Try
                        sText = e.FormattedValue
                        If Date.TryParse(sText, dDate) Then
                            D_EN(nItem) = dDate
                            UpdateForm_1(nST_T, False)
                        Else
                            e.Cancel = True
                        End If
                    Catch ex As Exception
                        sText = "Value must be proper date value."
                        MsgBox(sText, MsgBoxStyle.OkOnly, MyProgName & ": Value error")
                        e.Cancel = True
                    End Try
                Case 2 ''duration
                    Try
                        ' Converting the formatted text throws for non-numeric input, which ends
                        ' in the same message as a negative value.
                        dValue = e.FormattedValue
                        If dValue < 0 Then
                            Throw New System.Exception
                        End If

                        D_DUR(nItem) = dValue
                        UpdateForm_1(nST_T, False)
                    Catch ex As Exception
                        sText = "Value must be 0 or greater"
                        MsgBox(sText, MsgBoxStyle.OkOnly, MyProgName & ": Value error")
                        e.Cancel = True
                    End Try

                Case 3
                    Try
                        dValue = e.FormattedValue
                        If dValue < 0 Then
                            Throw New System.Exception
                        End If
                        D_OVER(nItem) = dValue
                        UpdateForm_1(nST_T, False)
                    Catch ex As Exception
                        sText = "Value must be 0 or greater"
                        MsgBox(sText, MsgBoxStyle.OkOnly, MyProgName & ": Value error")
                        e.Cancel = True
                    End Try
            End Select

        Catch ex As Exception

        End Try
    End Sub

    Private Sub DGR_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGR.CellValidated

    End Sub
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    ''' <summary>
    ''' VoiceOffForForm is True while the form is shown and is set back to False when OK or Cancel
    ''' hides it.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub
End Class
End Namespace
