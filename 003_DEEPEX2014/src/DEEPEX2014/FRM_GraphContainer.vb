' Modal dialog for editing a graph container's position, size, date range and Y-axis limits. The
' constructor shows the length unit in the labels, copies the object into the controls, then
' blocks in ShowDialog. Only when OK passes validation does GetFRM write the controls back into o.
' Cancel or closing the window leaves GetVals False and o unchanged. The change handlers show or
' hide panels and unit labels to match the current choices.
Namespace DEEPEX2014
Public Class FRM_GraphContainer
    Public GetVals As Boolean

    Public tempUNITL As String

    Friend Sub New(ByRef o As MOD_GraphContainer.GraphContainer, ByRef MyI As MODprojectInfo.ProjectInformation)
        InitializeComponent()

        tempUNITL = MyI.UnitL
        LAB_L1.Text = tempUNITL
        LAB_L2.Text = tempUNITL

        ' Filling the form before ShowDialog fires the change handlers wherever a selection or
        ' check state actually changes, so panels and labels open matching the stored settings.
        UpdateFRM(o)
        ShowDialog()

        ' Hiding the form ends ShowDialog. GetVals is True only when BTN_Ok_Click got past
        ' validation.
        If GetVals = True Then
            GetFRM(o)

        End If


    End Sub
    Private Sub UpdateFRM(ByRef o As MOD_GraphContainer.GraphContainer)

        TXT_x.Text = o.x
        TXT_y.Text = o.y
        CBX_Position.SelectedIndex = o.PositionType

        TXT_WidthL.Text = o.WidthL
        TXT_WidthPX.Text = o.WidthPixels
        TXT_Width_PER.Text = o.WidthPercent

        TXT_HeightL.Text = o.HeightL
        TXT_HeightPX.Text = o.HeightPixels
        TXT_HeightPER.Text = o.HeightPercent

        CBX_SizeType.SelectedIndex = o.DimensionType

        TXT_Date1.Text = o.MyDate1.ToString()
        TXT_Date2.Text = o.MyDate2.ToString()
        CBX_TimeType.SelectedIndex = o.DateRangeType
        CHK_XaxisIsDate.Checked = o.xAxisIsDate

        TXT_Ymax.Text = o.yMax
        TXT_Ymin.Text = o.yMin

        CBX_YaxisLimits.SelectedIndex = o.YaxisLimitType

    End Sub

    Private Sub GetFRM(ByRef o As MOD_GraphContainer.GraphContainer)
        ' Text goes straight into the container's properties, so any conversion depends on their
        ' types; BTN_Ok_Click has already checked these boxes with IsNumeric.
        o.x = TXT_x.Text
        o.y = TXT_y.Text
        o.PositionType = CBX_Position.SelectedIndex

        o.WidthL = TXT_WidthL.Text
        o.WidthPixels = TXT_WidthPX.Text
        o.WidthPercent = TXT_Width_PER.Text

        o.HeightL = TXT_HeightL.Text
        o.HeightPixels = TXT_HeightPX.Text
        o.HeightPercent = TXT_HeightPER.Text

        o.DimensionType = CBX_SizeType.SelectedIndex

        ' Both dates are parsed even when the X axis is not a date; BTN_Ok_Click lets OK through
        ' only when every number and both dates parse, so o is never left half set.
        o.MyDate1 = DateTime.Parse(TXT_Date1.Text)
        o.MyDate2 = DateTime.Parse(TXT_Date2.Text)
        o.DateRangeType = CBX_TimeType.SelectedIndex
        o.xAxisIsDate = CHK_XaxisIsDate.Checked

        o.yMax = TXT_Ymax.Text
        o.yMin = TXT_Ymin.Text

        o.YaxisLimitType = CBX_YaxisLimits.SelectedIndex

    End Sub


    Private Sub CBX_SizeType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_SizeType.SelectedIndexChanged
        ' The index is -1 when nothing is selected, which cannot index the array.
        If CBX_SizeType.SelectedIndex < 0 Then Exit Sub
        ' Only the selected slot is True, so exactly one size panel shows; for example, index 1
        ' shows only the pixel panel.
        Dim tempvisible(CBX_SizeType.Items.Count - 1) As Boolean
        tempvisible(CBX_SizeType.SelectedIndex) = True
        PAN_SIZE_XY.Visible = tempvisible(0)
        PAN_Size_Pixels.Visible = tempvisible(1)
        PAN_Size_Percent.Visible = tempvisible(2)

    End Sub

    Private Sub BTN_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Ok.Click

        For Each t As TextBox In {TXT_x, TXT_y, TXT_WidthL, TXT_WidthPX, TXT_Width_PER, TXT_HeightL, TXT_HeightPX, TXT_HeightPER, TXT_Ymax, TXT_Ymin}
            ' The first non-numeric box shows a message and exits, so the dialog stays open and
            ' GetVals stays False.
            If Not IsNumeric(t.Text) Then MsgBox("Enter a numeric value", MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value") : Exit Sub
        Next
        Dim d As Date
        ' d is only scratch space, because just parse success matters. Both dates are required
        ' even when the X axis is not a date.
        If Not Date.TryParse(TXT_Date1.Text, d) OrElse Not Date.TryParse(TXT_Date2.Text, d) Then MsgBox("Date not in acceptable format", , MyProgName & ": Date format") : Exit Sub
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub

    Private Sub CBX_Position_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Position.SelectedIndexChanged
        ' Index 0 keeps the project length unit, 1 switches to pixels and 2 to percent; any other
        ' index also keeps the length unit.
        Dim tempS As String = tempUNITL
        Select Case CBX_Position.SelectedIndex
            Case 0
            Case 1
                tempS = "px"
            Case 2
                tempS = "%"
        End Select
        LAB_DIM1.Text = tempS
        LAB_DIM2.Text = tempS

    End Sub

    Private Sub CBX_TimeType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TimeType.SelectedIndexChanged
        ' Index 1 is the only choice that shows the user-entered date fields.
        If CBX_TimeType.SelectedIndex = 1 Then
            PAN_USER_DATE.Visible = True
        Else
            PAN_USER_DATE.Visible = False

        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_YaxisLimits.SelectedIndexChanged
        ' Index 1 is the only choice that shows the manual Y min and max fields.
        If CBX_YaxisLimits.SelectedIndex = 1 Then
            PAN_YLIMITS.Visible = True
        Else
            PAN_YLIMITS.Visible = False

        End If
    End Sub

    Private Sub CHK_XaxisIsDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_XaxisIsDate.CheckedChanged
        ' The second time group is visible only while the X axis is marked as dates.
        GRB_TIME_2.Visible = CHK_XaxisIsDate.Checked
    End Sub
End Class
End Namespace
