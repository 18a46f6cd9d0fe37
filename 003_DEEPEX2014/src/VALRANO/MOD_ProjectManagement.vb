' Keeps module-wide project cost data and turns stage lists and expense records into dated
' schedules, cumulative cost series and a drawn timeline. SetDefaultExpenses seeds the shared
' Expenses list with six one-entry categories. GenerateExpenseTracking flattens any such category
' list into a date-sorted series of per-day and running costs. Set_Default_Dates chains stage
' start and end dates. Draw_StageDurationBars reads those stage dates, and optionally the tracking
' dates, to choose a whole-month range and draw month and year bands, weekend shading, a today
' marker and one bar per stage. It hands that range back through DT1 and DT2.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Math
Namespace DEEPEX2014
Partial Module MOD_ProjectManagement

    ''' <summary>
    ''' Module-wide list of expense categories; SetDefaultExpenses rebuilds it with six entries
    ''' whose index order fixes each category.
    ''' </summary>
    Public Expenses As New List(Of GeneralExpense)
    Public ExpenseTrack As ExpenseTracking
    Public TEAM As ConstructionTeam

    ''' <summary>
    ''' Clears Expenses and adds six categories, each holding one placeholder Expense with
    ''' single-space text, today's date, zero quantity and zero cost. Only the names set after the
    ''' loop tell the categories apart, so positions 0 to 5 are the category identity.
    ''' </summary>
    Public Sub SetDefaultExpenses()
        Expenses.Clear()
        For i = 0 To 5
            Expenses.Add(New GeneralExpense)
            ' A new GeneralExpense may already carry entries, so the list is cleared before the
            ' single placeholder is added at index 0.
            Expenses.Item(i).EXP.Clear()
            Expenses.Item(i).EXP.Add(New Expense)
            Expenses.Item(i).EXP.Item(0).OrderNo = " "
            Expenses.Item(i).EXP.Item(0).Name = " "
            Expenses.Item(i).EXP.Item(0).Edate = Today
            Expenses.Item(i).EXP.Item(0).Type = " "
            Expenses.Item(i).EXP.Item(0).Quantity = 0
            Expenses.Item(i).EXP.Item(0).Unit = "N/A"
            Expenses.Item(i).EXP.Item(0).Cost = 0
            Expenses.Item(i).EXP.Item(0).Contact = " "
            Expenses.Item(i).EXP.Item(0).ContactCompany = " "
            Expenses.Item(i).EXP.Item(0).ContactTel = " "
            Expenses.Item(i).EXP.Item(0).ContactEmail = " "

        Next

        Expenses.Item(0).EXP.Item(0).Name = "General expense"
        Expenses.Item(1).EXP.Item(0).Name = "Wall expense"
        Expenses.Item(2).EXP.Item(0).Name = "Support expense"
        Expenses.Item(3).EXP.Item(0).Name = "Excavation expense"
        Expenses.Item(4).EXP.Item(0).Name = "Dewatering expense"
        Expenses.Item(5).EXP.Item(0).Name = "Other expense"

    End Sub


    Public Sub Set_StageTimes(ByRef MyN As Integer, ByRef ST As List(Of Stage))

    End Sub


    ''' <summary>
    ''' Chains stage dates. Stage 0 starts today, and each later stage starts at the previous end
    ''' minus its overlap (0 days for stage 1, 10 days after that). End dates use the durations in
    ''' DS.Staging(0).S rather than the 30 written into ST, so that list needs at least ST.Count
    ''' entries. Example with stored durations of 30: stage 0 runs from today to today+30, stage 1
    ''' from +30 to +60, and stage 2 from +50 to +80.
    ''' </summary>
    Public Sub Set_Default_Dates(ByRef ST As List(Of Stage), ByRef DS As DesignSection)
        Dim D As DateInterval = DateInterval.Day
        'Set simple defaults
        Dim N As Integer = ST.Count - 1

        ST(0).Stage_StartDate = Today
        ST(0).Stage_EndDate = ST(0).Stage_StartDate
        ST(0).Stage_Duration = 30
        ST(0).Stage_EndDate = DateAdd(DateInterval.Day, DS.Staging.Item(0).S.Item(0).Stage_Duration, ST(0).Stage_StartDate)
        ST(0).Stage_Overlap = 0
        If N > 0 Then
            For i As Integer = 1 To N
                If i <> 1 Then
                    ST(i).Stage_Overlap = 10
                Else
                    ST(1).Stage_Overlap = 0
                End If
                ST(i).Stage_StartDate = ST(i - 1).Stage_EndDate
                ST(i).Stage_StartDate = DateAdd(DateInterval.Day, -ST(i).Stage_Overlap, ST(i - 1).Stage_EndDate)
                ST(i).Stage_Duration = 30
                ST(i).Stage_EndDate = DateAdd(DateInterval.Day, DS.Staging.Item(0).S.Item(i).Stage_Duration, ST(i).Stage_StartDate)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Maps 1 to 12 onto three-letter English month abbreviations. Any other value, including 0 or
    ''' 13, falls through the Select and returns "ERROR".
    ''' </summary>
    Public Function ReturnMonthLetter(ByRef i As Integer) As String


        Dim s As String = "ERROR"
        Select Case i
            Case 1
                s = "Jan"
            Case 2
                s = "Feb"
            Case 3
                s = "Mar"
            Case 4
                s = "Apr"
            Case 5
                s = "May"
            Case 6
                s = "Jun"
            Case 7
                s = "Jul"
            Case 8
                s = "Aug"
            Case 9
                s = "Sep"
            Case 10
                s = "Oct"
            Case 11
                s = "Nov"
            Case 12
                s = "Dec"
        End Select

        Return s
    End Function

    ''' <summary>
    ''' Builds E from EX in three passes: copy every expense into one flat list, sort it by date,
    ''' then collapse equal dates into columns. Example: 100 and 50 on day A and 30 on day B give
    ''' Dates [A, B], DayCost [150, 30] and TotalCost [150, 180]. At least one expense must exist
    ''' across all categories, because item 0 of the sorted list is read unconditionally.
    ''' </summary>
    Public Sub GenerateExpenseTracking(ByRef E As ExpenseTracking, ByRef EX As List(Of GeneralExpense))
        'This take the general expense structure and turns it into the xpense tracking structure
        Dim GEE As New GeneralExpense
        Dim n As Integer = EX.Count - 1
        Dim c() As Integer
        Dim ne As Integer
        Dim column As Integer
        'Set up GEE:  clear the expenses and then read in all to make a simple list
        GEE.EXP.Clear()
        ReDim c(n)
        Dim count As Integer = -1
        For i = 0 To n
            c(i) = EX.Item(i).EXP.Count - 1
            count = count + c(i) + 1
            For j = 0 To c(i)
                ' Clones are added so that the sort's swaps reorder GEE without touching the
                ' caller's category lists.
                GEE.EXP.Add(EX.Item(i).EXP.Item(j).Clone)
            Next
            ne += c(i) + 1
        Next

        ' The counting above is superseded here; ne becomes the last index of the flattened list,
        ' or -1 when it is empty.
        ne = GEE.EXP.Count - 1
        'Sort the expenses on GEE such that they are chrono-logically ordered
        Dim E1, E2 As Expense

        ' Exchange sort into ascending Edate, swapping only on a strictly later date. It takes
        ' O(n²) comparisons and can still reorder entries whose dates are equal.
        For i = 0 To ne - 1
            For j = i + 1 To ne
                If GEE.EXP(i).Edate > GEE.EXP(j).Edate Then
                    'expense at j happens before that at i - switch them
                    E1 = GEE.EXP(i).Clone()
                    E2 = GEE.EXP(j).Clone()
                    GEE.EXP(i) = E2.Clone
                    GEE.EXP(j) = E1.Clone
                End If
            Next
        Next

        'Now define the ExpenseTracking data for EX based on GEE
        column = 0
        ' The arrays are replaced with one-element arrays, so any earlier contents of E are
        ' discarded. The += that follows starts from the zero of the fresh element.
        ReDim E.Dates(0)
        ReDim E.DayCost(0)
        ReDim E.TotalCost(0)

        E.Dates(0) = GEE.EXP(0).Edate
        E.DayCost(0) = GEE.EXP(0).Cost
        E.TotalCost(0) += GEE.EXP(0).Cost

        If ne >= 1 Then

            For i = 1 To ne
                ' Input is sorted, so a strictly later date always opens a new column. Equal Date
                ' values, including time of day, accumulate into the current column.
                If GEE.EXP(i).Edate > E.Dates(column) Then
                    'new date expense to be entered
                    column += 1
                    ReDim Preserve E.Dates(column)
                    ReDim Preserve E.DayCost(column)
                    ReDim Preserve E.TotalCost(column)
                    ' TotalCost is a running sum: each new column starts from the previous
                    ' column's total before that day's costs are added.
                    E.TotalCost(column) = E.TotalCost(column - 1)
                End If
                E.Dates(column) = GEE.EXP(i).Edate
                E.DayCost(column) += GEE.EXP(i).Cost
                E.TotalCost(column) += GEE.EXP(i).Cost

            Next

        End If
    End Sub

    ''' <summary>
    ''' Writes one line of text with the stage's start date, end date and duration in days at (Xloc,
    ''' Yloc) on g.
    ''' </summary>
    Public Sub Draw_StageTime(ByRef g As Graphics, ByRef ST As Stage, ByRef Xloc As Integer, ByRef Yloc As Integer, ByRef DEEP_COST As COST)
        Dim pen As Pen = New Pen(Color.Black)
        pen.Width = 1.0F

        Dim wordwidth As Integer

        Dim f1 As New Font("Arial", 8, FontStyle.Regular)
        Dim brush1 As New SolidBrush(Color.Black)
        Dim br1 As New SolidBrush(Color.Black)
        Dim s As String
        Dim DESc As String = DEEP_COST.CUR.DES

        s = "Start Date= " & ST.Stage_StartDate & ", End Date= " & ST.Stage_EndDate & ", Duration= " & ST.Stage_Duration & " days"
        g.DrawString(s, f1, brush1, Xloc, Yloc)
        pen.Dispose()
        br1.Dispose()
        brush1.Dispose()
        f1.Dispose()

    End Sub


    ''' <summary>
    ''' Draws a Gantt chart through target.CreateGraphics, called late-bound, so target must expose
    ''' that method. Layout, top to bottom: one row per stage starting at MyYo+dyL, a month band,
    ''' then a year band. A label column expr1 pixels wide sits on the left. Each date maps to x =
    ''' MyXo + expr1 + (days since DatBeg) × Dage. Double results assigned to the Integer
    ''' coordinates are rounded.
    ''' </summary>
    Public Sub Draw_StageDurationBars(ByRef target As Object, ByRef ST As List(Of Stage), ByRef EXPT As ExpenseTracking, ByRef IncludeExpenseTracking As Boolean, ByVal MyXo As Integer, ByVal MyYo As Integer, ByVal MyWidth As Integer, MyHeight As Integer, ByRef ShowDateBars As Boolean, ByRef DT1 As Date, ByRef DT2 As Date)
        Dim i, N, n1, x2, n2 As Integer
        Dim x1, x3, x4, y1, y2, y3, y4, k2 As Integer
        Dim Dage As Double
        Dim g As Graphics = target.Creategraphics

        Dim imonth1, imonth2, i1, j1, d1, d2, ii1, ii2, ii3 As Integer


        N = ST.Count - 1


        Dim f1 As New Font("Arial", 8, FontStyle.Regular)
        Dim brush1 As New SolidBrush(Color.OrangeRed)
        Dim Brush2 As New SolidBrush(Color.Black)


        Dim Hy0 As Integer = 12
        Dim dyL As Integer = 20
        Dim dy As Integer
        Dim pen As Pen = New Pen(Color.Black)
        pen.Width = 1.0F
        Dim strg1 As String
        Dim strg2 As String
        Dim strg3 As String


        Dim myPath As New Drawing2D.GraphicsPath
        Dim deltaT As Double
        Dim Finalize As Boolean = True
        Dim DoTimings As Boolean = False
        Dim myWidthT As Integer
        Dim expr1 As Integer = 100
        Dim DatBeg, DatEnd, Datnow, Dat1, Dat2 As Date
        Dim bkgndcol(1) As Color
        Dim BCol As Integer
        Dim date1, date2, date22 As Date
        Dim myYad As Integer
        'define the date range


        If IncludeExpenseTracking = False Then
            ' Without expense tracking, the range runs from the first day of the first stage's
            ' start month to the first day of the month after the last stage's end month. Example:
            ' a start on day 15 steps back 14 days to day 1.
            DatBeg = ST(0).Stage_StartDate
            DatBeg = DateAdd(DateInterval.Day, -(ST(0).Stage_StartDate.Day - 1), DatBeg)
            DatEnd = ST(N).Stage_EndDate
            DatEnd = DateAdd(DateInterval.Day, -(ST(N).Stage_EndDate.Day - 1), DatEnd)
            DatEnd = DateAdd(DateInterval.Month, 1, DatEnd)
        Else

            ' If EXPT.Dates is missing or empty, the exception drops back to the stage date.
            ' Otherwise the range also widens to include the earliest and latest tracked expense.
            Try

                Datnow = ST(0).Stage_StartDate
                If EXPT.Dates(0) < Datnow Then
                    Datnow = EXPT.Dates(0)
                End If
            Catch ex As Exception
                Datnow = ST(0).Stage_StartDate

            End Try
            DatBeg = Datnow
            DatBeg = DateAdd(DateInterval.Day, -(Datnow.Day - 1), DatBeg)

            Try
                Datnow = ST(N).Stage_EndDate
                d2 = EXPT.Dates.GetUpperBound(0)
                If EXPT.Dates(d2) > Datnow Then
                    Datnow = EXPT.Dates(d2)
                End If
            Catch ex As Exception
                Datnow = ST(N).Stage_EndDate
            End Try

            DatEnd = Datnow
            DatEnd = DateAdd(DateInterval.Day, -(Datnow.Day - 1), DatEnd)
            DatEnd = DateAdd(DateInterval.Month, 1, DatEnd)
        End If

        Try
            ' Pixels per day across the plotting width. Example: MyWidth 800, MyXo 10 and expr1
            ' 100 over a 92-day range give 690/92 ≈ 7.5.
            Dage = (MyWidth - expr1 - MyXo) / (DatEnd.ToOADate - DatBeg.ToOADate)
        Catch ex As Exception
            Dage = 1.0
        End Try

        bkgndcol(0) = Color.LightBlue
        bkgndcol(1) = Color.LightCyan



        ' y1 is the top of the year band and y2 the top of the month band. Example: with three
        ' stages (N = 2), y1 = MyYo + 112 and y2 = MyYo + 92.
        y1 = MyYo + dyL + Hy0 + dyL + (N + 1) * dyL

        y2 = y1 - 20

        DatNow = DatBeg
        x1 = MyXo + expr1
        BCol = 0

        ' Fills one 20-pixel cell per month, alternating the two blues. Each cell runs from the
        ' previous x up to the next month's start.
        Do While Datnow < DatEnd
            Datnow = DateAdd(DateInterval.Month, 1, Datnow)
            x2 = MyXo + expr1 + (Datnow.ToOADate - DatBeg.ToOADate) * Dage
            brush1.Color = bkgndcol(BCol)
            g.FillRectangle(brush1, x1, y2, x2 - x1, 20)
            'update BCol
            Select Case BCol
                Case 0
                    BCol = 1
                Case 1
                    BCol = 0
            End Select
            x1 = x2
        Loop

        ' BCol is reused here to hold the starting year for the year-band test.
        BCol = DatBeg.Year
        Bkgndcol(0) = Color.LightGreen
        Bkgndcol(1) = Color.LightSkyBlue

        ' When both ends of the range fall in one year, the band is a single unlabelled green
        ' rectangle. A range ending in December has its DatEnd in January of the next year, so it
        ' takes the other branch.
        If BCol = DatEnd.Year Then
            'then the start and end are actually in the same year

            x1 = MyXo + expr1
            x2 = x1 + (DatEnd.ToOADate - DatBeg.ToOADate) * Dage
            brush1.Color = bkgndcol(0)
            g.FillRectangle(brush1, x1, y1, x2 - x1, 20)

        Else 'Year changes

            'step through the intervals
            Datnow = DatBeg
            date1 = DatBeg

            ii1 = 0

            ' Month by month, each time the year rolls over, the span since date1 is closed as a
            ' rectangle labelled with the year just ended, and the two colours alternate. The span
            ' from the last rollover to DatEnd is drawn after the loop.
            Do While Datnow < DatEnd
                Datnow = DateAdd(DateInterval.Month, 1, Datnow)
                imonth1 = date1.Year
                imonth2 = Datnow.Year

                'Start from the beginning
                If imonth2 > imonth1 Then

                    'draw a rectangle
                    brush1.Color = bkgndcol(ii1)
                    Select Case ii1
                        Case 0
                            ii1 = 1
                        Case 1
                            ii1 = 0
                    End Select

                    'find the start of the rectangle
                    x1 = MyXo + expr1 + (date1.ToOADate - DatBeg.ToOADate) * Dage
                    myWidthT = (Datnow.ToOADate - date1.ToOADate) * Dage
                    g.FillRectangle(brush1, x1, y1, myWidthT, 20)
                    g.DrawRectangle(pen, x1, y1, myWidthT, 20)
                    strg1 = imonth1
                    ' Centres the label by assuming about 5 pixels per character.
                    j1 = x1 + myWidthT / 2 - strg1.Length * 5 / 2
                    g.DrawString(strg1, f1, Brush2, j1, y1 + 5)

                    'reset 

                    date1 = Datnow

                End If
            Loop

            'draw the last one
            brush1.Color = bkgndcol(ii1)

            'find the start of the rectangle
            x1 = MyXo + expr1 + (date1.ToOADate - DatBeg.ToOADate) * Dage
            myWidthT = (DatEnd.ToOADate - date1.ToOADate) * Dage
            g.FillRectangle(brush1, x1, y1, myWidthT, 20)
            pen.Color = Color.Blue
            g.DrawRectangle(pen, x1, y1, myWidthT, 20)
            strg1 = DatEnd.Year
            j1 = x1 + myWidthT / 2 - strg1.Length * 5 / 2
            g.DrawString(strg1, f1, Brush2, j1, y1 + 5)

        End If

        'make light gray boxes for saturdays
        Datnow = DatBeg
        pen.Color = Color.Blue
        strg1 = Datnow.DayOfWeek.ToString
        ' Steps forward to the first Saturday on or after DatBeg. DayOfWeek.ToString yields the
        ' enum name, which does not depend on culture.
        Do While strg1 <> "Saturday"
            Datnow = DateAdd(DateInterval.Day, 1, Datnow)
            strg1 = Datnow.DayOfWeek.ToString
        Loop

        'Now wer'e at the first saturday
        date2 = DateAdd(DateInterval.Day, 1, Datnow)
        brush1.Color = Color.LightGray

        ' Shades each Saturday and Sunday, two days wide but at least 1 pixel, from MyYo down to
        ' the month band. Shading continues while the Sunday is no later than DatEnd.
        Do While date2 <= DatEnd
            x1 = MyXo + expr1 + (DatNow.ToOADate - DatBeg.ToOADate) * Dage
            myWidthT = Max(2 * Dage, 1)
            g.FillRectangle(Brush1, x1, MyYo, myWidthT, Abs(MyYo - y2))
            Datnow = DateAdd(DateInterval.Day, 7, Datnow)
            date2 = DateAdd(DateInterval.Day, 1, Datnow)
        Loop

        'draw the vertical lines for each month
        Datnow = DatBeg
        pen.Color = Color.Blue

        ' Month boundary lines run from the chart top to the top of the year band, including one
        ' at DatEnd.
        Do While Datnow <= DatEnd
            x1 = MyXo + expr1 + (Datnow.ToOADate - DatBeg.ToOADate) * Dage

            g.DrawLine(pen, x1, MyYo, x1, y1)
            Datnow = DateAdd(DateInterval.Month, 1, Datnow)
        Loop

        'draw simple plot border

        x1 = MyXo + expr1
        x2 = x1 + (DatEnd.ToOADate - DatBeg.ToOADate) * Dage
        pen.Color = Color.Blue
        g.DrawLine(pen, MyXo, MyYo, x2, MyYo)
        g.DrawLine(pen, MyXo, y1, x2, y1)
        g.DrawLine(pen, MyXo, y2, x2, y2)
        strg1 = "Month"
        j1 = MyXo + 5
        g.DrawString(strg1, f1, Brush2, j1, y2 + 2)
        strg1 = "Year"
        g.DrawString(strg1, f1, Brush2, j1, y2 + 2 + 20)


        If Finalize Then
            'Draw in the top line in red to show "today"
            Dim xth, yth, xth2, yth2, xth3, yth3 As Integer
            Dim Deltay As Integer = 10
            Dim TodayColor As Color = Color.Red
            Dim squigelPathT As New Drawing2D.GraphicsPath
            ' Marks today only when it lies within the range. The marker is a red triangle, 10
            ' pixels wide and tall, with its apex 15 pixels into the year band, and the date text
            ' is drawn beneath it.
            If DatBeg <= Today And Today <= DatEnd Then
                'today lies within the range
                squigelPathT.StartFigure()
                xth = MyXo + expr1 + (Today.ToOADate - DatBeg.ToOADate) * Dage
                yth = y1 - 5 + 20
                xth2 = xth + Deltay / 2
                yth2 = yth + Deltay
                xth3 = xth - Deltay / 2
                squigelPathT.AddLine(xth, yth, xth2, yth2)
                squigelPathT.AddLine(xth2, yth2, xth3, yth2)
                squigelPathT.AddLine(xth3, yth2, xth, yth)

                squigelPathT.CloseFigure()
                brush1.Color = TodayColor
                g.FillPath(brush1, squigelPathT)
                g.DrawPath(pen, squigelPathT)
                'Drawstring "today"
                strg1 = Today
                g.DrawString(strg1, f1, Brush2, xth - strg1.Length * 3, yth2 + 2)

            End If
            squigelPathT.Dispose()

        End If


        DatNow = DatBeg
        Do While Datnow < DatEnd
            imonth1 = DatNow.Month
            strg1 = ReturnMonthLetter(imonth1)
            ' Below 0.85 pixels per day (about 26 pixels per month) only the first letter of the
            ' month is shown.
            If Dage < 0.85 Then strg1 = strg1.Substring(0, 1)
            ' Labels are placed 15 days into each month and shifted left by half their estimated
            ' width of 6 pixels per character.
            x1 = MyXo + expr1 + (15 + (Datnow.ToOADate - DatBeg.ToOADate)) * Dage - strg1.Length * 6 / 2
            g.DrawString(strg1, f1, Brush2, x1, y2 + 5)
            Datnow = DateAdd(DateInterval.Month, 1, Datnow)
        Loop

        'put in the bars, but with shifted positions

        pen.Color = Color.Black
        brush1.Color = Color.OrangeRed

        'find startdate

        x1 = MyXo + expr1 + (ST(0).Stage_StartDate.ToOADate - DatBeg.ToOADate) * Dage
        y1 = MyYo + dyL
        y2 = y1
        x2 = x1 + ST(0).Stage_Duration * Dage
        x3 = x2
        If N > 0 Then
            x3 = x1 + (ST(0).Stage_Duration - ST(1).Stage_Overlap) * Dage
            x3 = Max(x1, x3)
        End If
        y3 = y1 + Hy0
        y4 = y3
        x4 = x1
        Try

            myPath.StartFigure()
            myPath.AddLine(x1, y1, x3, y2)
            myPath.AddLine(x3, y2, x2, y3)
            myPath.AddLine(x2, y3, x4, y4)
            myPath.AddLine(x4, y4, x1, y1)
            myPath.CloseFigure()
            g.FillPath(brush1, myPath)
            g.DrawPath(pen, myPath)
            strg1 = ST(0).Stage_StartDate
            i1 = x1
            j1 = y1 - dyL + 5
            g.DrawString(strg1, f1, Brush2, i1, j1)
            strg2 = ST(0).Stage_EndDate
            i1 = x2 + 5
            j1 = y1 + 2
            g.DrawString(strg2, f1, Brush2, i1, j1)

            If N > 0 Then
                For i = 1 To N
                    y1 = y1 + dyL
                    x1 = MyXo + expr1 + (ST(i).Stage_StartDate.ToOADate - DatBeg.ToOADate) * Dage
                    y2 = y1
                    x2 = x1 + ST(i).Stage_Duration * Dage
                    x3 = x2
                    If i < N Then
                        x3 = x1 + (ST(i).Stage_Duration - ST(i + 1).Stage_Overlap) * Dage
                        x3 = Max(x3, x1)
                    End If
                    y3 = y1 + Hy0
                    y4 = y3
                    ' For later stages, the bottom-left corner sits at the previous stage's end,
                    ' clamped between this stage's start and x3. The slanted left edge therefore
                    ' shows the overlap.
                    x4 = MyXo + expr1 + (ST(i - 1).Stage_EndDate.ToOADate - DatBeg.ToOADate) * Dage
                    x4 = Max(x4, x1)
                    x4 = Min(x4, x3)
                    myPath.Reset()
                    myPath.StartFigure()
                    myPath.AddLine(x1, y1, x3, y2)
                    myPath.AddLine(x3, y2, x2, y3)
                    myPath.AddLine(x2, y3, x4, y4)
                    myPath.AddLine(x4, y4, x1, y1)
                    myPath.CloseFigure()
                    g.FillPath(brush1, myPath)
                    g.DrawPath(pen, myPath)
                    strg1 = ST(i).Stage_StartDate
                    ' Start dates of later stages go left of the bar, using about 5 pixels per
                    ' character plus an 8-pixel gap.
                    i1 = x1 - 8 - strg1.Length * 5
                    j1 = y1 + 2
                    g.DrawString(strg1, f1, Brush2, i1, j1)

                    strg2 = ST(i).Stage_EndDate
                    If i < N Then
                        i1 = x2 + 5
                        j1 = y1 + 2
                        g.DrawString(strg2, f1, Brush2, i1, j1)
                    Else
                        ' The last stage's end date goes below the bar, right-aligned to its end.
                        ' Its width is estimated from the start-date string.
                        i1 = x2 - strg1.Length * 5
                        j1 = y4 + 2
                        g.DrawString(strg2, f1, Brush2, i1, j1)
                    End If
                Next
            End If

            pen.Color = Color.Blue
            ' Outlines the label column from MyYo down to the bottom of the year band.
            myYad = MyYo + dyL + Hy0 + dyL + (N + 1) * dyL + 20
            g.DrawRectangle(pen, MyXo, MyYo, expr1, myYad - MyYo)

            'list the stage informations
            y1 = MyYo + dyL
            x1 = (DatEnd.ToOADate - DatBeg.ToOADate) * Dage + expr1 + MyXo
            i1 = MyXo + 5

            For i = 0 To N

                strg1 = "Stage " & i
                ' Adds the stage's elevation, the lower of the last left-surface point and the
                ' first right-surface point, rounded to 2 places. When surface data is missing,
                ' the exception leaves just "Stage i".
                Try
                    k2 = ST(i).SurfaceL.GetUpperBound(0)
                    Dim UpL As Double = ST(i).SurfaceL(k2).Y
                    Dim UpR As Double = ST(i).SurfaceR(0).Y
                    strg1 = strg1 & ", EL= " & Round(Min(UpL, UpR), 2)
                Catch ex As Exception

                End Try
                g.DrawString(strg1, f1, Brush2, i1, y1 + 2)
                If i < N Then g.DrawLine(pen, MyXo, y1 + 15, x1, y1 + 15)
                y1 = y1 + dyL
            Next

            ' The chosen range is handed back only when drawing finished without an exception;
            ' otherwise DT1 and DT2 keep their incoming values.
            DT1 = DatBeg
            DT2 = DatEnd
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        myPath.Dispose()
        pen.Dispose()
        Brush2.Dispose()
        brush1.Dispose()
        f1.Dispose()
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Passes each category, in list order, to GeneralExpenseToString with the same ByRef e and
    ''' DIVS. An empty list returns at once, leaving e as it was.
    ''' </summary>
    Public Sub GeneralExpensesToString(ByRef GEE As List(Of GeneralExpense), ByRef e As String, ByRef DIVS As String)
        Dim n As Integer = GEE.Count - 1
        If n < 0 Then
            Exit Sub
        End If
        For i = 0 To n
            GeneralExpenseToString(GEE.Item(i), e, DIVS)
        Next

    End Sub

End Module
End Namespace
