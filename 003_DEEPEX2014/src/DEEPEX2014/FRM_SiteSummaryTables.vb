' A modal dialog that shows a per-sensor summary table for the current site on a chosen date, with
' the alert column shaded by value. The constructor sets the date slider's range from the site
' options and builds the table before showing itself. The regenerate button, date-mode changes and
' slider moves all go through the parameterless update, which fills the grid and then colors the
' alert cells.
Namespace DEEPEX2014
Public Class FRM_SiteSummaryTables
    Public Sub New()
        InitializeComponent()
        If Not MySite Is Nothing Then
            Call UpdateSensorDateSliderValues(MyOptions)
            Call UpdateSensorSummaryTable()
        End If
        DGV_Sensor_Summary.ReadOnly = True
        ' ShowDialog blocks here, so New returns only after the dialog closes.
        Me.ShowDialog()
    End Sub

    Public Sub UpdateSensorSummaryTable()
        Try
            Call UpdateSensorSummaryTable(DGV_Sensor_Summary)
            ' Stays -1 when no header starts with "ALERT" (in any case), which skips the shading.
            Dim alertColumn As Integer = -1
            For i = 0 To DGV_Sensor_Summary.Columns.Count - 1
                If DGV_Sensor_Summary.Columns(i).HeaderText.ToUpper.StartsWith("ALERT") Then
                    alertColumn = i
                    Exit For
                End If
            Next

            If alertColumn >= 0 Then
                Dim content As String
                Dim val As Double
                For i = 0 To DGV_Sensor_Summary.Rows.Count - 1
                    content = DGV_Sensor_Summary.Item(alertColumn, i).Value.ToString
                    If content <> "" Then
                        Try
                            val = CDbl(content)
                            ' Non-positive values stay unshaded, and text that is not a number is
                            ' dropped by the empty Catch.
                            If val > 0 Then
                                val = val / 10
                                Dim C As Color = interpolatedColor(val)
                                ' Alpha is the value over ten, capped at 255: for example 4 gives
                                ' 0.4 and alpha 102, and 10 or more is opaque.
                                C = Color.FromArgb(CInt(Math.Min(val * 255, 255)), C)
                                DGV_Sensor_Summary.Rows(i).Cells(alertColumn).Style.BackColor = C
                            End If
                        Catch ex As Exception
                        End Try

                    End If
                Next
                DGV_Sensor_Summary.Invalidate()
            End If

        Catch ex As Exception

        End Try
    End Sub

    Public Sub UpdateSensorSummaryTable(ByRef D As DataGridView)
        Dim ReportDate As Date = Date.Today
        ' Index 0, or no selection, keeps today's date, while index 1 reads the slider as an OLE
        ' Automation day number.
        Select Case CBX_SENS_DATE.SelectedIndex
            Case 0
            Case 1
                ReportDate = Date.FromOADate(SLD_SENSOR_DATES.Value)
        End Select
        ' No selection (-1) falls back to the first configuration.
        Dim configindex As Integer = Math.Max(CBX_SENSOR_TABLE_CONGIG.SelectedIndex, 0)
        Dim summaryInfo(,) As String = MOD_TiltMeter.SensorCollection.GenerateSummaryTable_AllSensors(MySite.Sensors, ReportDate, True, configindex, Nothing)
        Call GenerateGridFromString(D, summaryInfo, True, False)
        D.RowHeadersWidth = 140
    End Sub

    Private Sub BTN_REGEN_SENSOR_SUMMARY_Click(sender As Object, e As EventArgs) Handles BTN_REGEN_SENSOR_SUMMARY.Click
        Call UpdateSensorSummaryTable()
    End Sub


    Private Sub UpdateSensorDateSliderValues(ByRef OP As MySiteOption)
        On Error Resume Next
        SLD_SENSOR_DATES.Minimum = CInt(OP.TimeLineStart.Date.ToOADate)
        ' The maximum is set one day past the timeline end date.
        SLD_SENSOR_DATES.Maximum = CInt(OP.TimeLineEnd.Date.ToOADate + 1)
        LAB_SENS_START_DATE.Text = OP.TimeLineStart.Date.ToString
        LAB_SENS_END_DATE.Text = OP.TimeLineEnd.Date.ToString
    End Sub

    Private Sub SLD_SENSOR_DATES_ValueChanged(sender As Object, e As Elegant.Ui.SliderValueChangedEventArgs) Handles SLD_SENSOR_DATES.ValueChanged
        On Error Resume Next
        Dim D As Date = Date.FromOADate(SLD_SENSOR_DATES.Value)
        LAB_SENS_DATE.Text = D.ToString
        ' Moving the slider rebuilds the table only in slider-date mode.
        If CBX_SENS_DATE.SelectedIndex = 1 Then
            Call UpdateSensorSummaryTable()
        End If
    End Sub

    Private Sub CBX_SENS_DATE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SENS_DATE.SelectedIndexChanged
        Call UpdateSensorSummaryTable()
        ' The timeline group is usable only when index 1 picks the slider date.
        If CBX_SENS_DATE.SelectedIndex = 1 Then
            GRB_SENS_TIMELINE.Enabled = True
        Else
            GRB_SENS_TIMELINE.Enabled = False
        End If

    End Sub
End Class
End Namespace
