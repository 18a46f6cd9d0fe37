' Draws a stage-by-stage cost chart and builds the per-stage excavation and wall cost tables for
' display on a drawable control. The chart method first lets Draw_StageDurationBars set the
' project start and end dates. It then builds cumulative cost points, from a zero point and one
' point per stage end, for total, wall, support, dewatering and excavation cost. Each of the five
' series goes through SetGraphStageDates_And_Costs, is scaled into a GraphSetting and is drawn
' with DrawDataSeries, with optional actual expenses, a legend and titles. The two table methods
' fill a string grid with one prepare routine and pass it to DrawTable.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014


Partial Module MOD_COST

    ''' <summary>
    ''' Plots the five estimated cost series against days, and the actual expense curve when
    ''' ShowExpenseTrack is True. Drawing errors inside the main Try are swallowed, but pens are
    ''' still disposed in Finally.
    ''' </summary>
    Public Sub Draw_TotalCostGraph_vs_Time(ByRef target As Object, ByRef ST As List(Of Stage), ByRef EXPT As ExpenseTracking, ByRef C As COST, ByVal ShowExpenseTrack As Boolean, ByRef P3 As Project3D_Deep)
        ' With Option Strict Off, target is late-bound, so creategraphics, Width and Height
        ' resolve at run time. The Using block disposes the Graphics when the method ends.
        Using MyGraphics As Graphics = target.creategraphics

        Dim ch, cw As Integer
        Dim nS, NE As Integer
        Dim C_Max As Double
        ' nData is the last stage index. The point arrays get one extra slot for a leading
        ' zero-cost point, so 3 stages give nData = 2 and indexes 0 to 3.
        Dim nData As Integer = ST.Count - 1
        Dim deltaT(nData + 1) As Double
        Dim CTOT(4, nData + 1) As Double

        cw = target.Width
        ch = target.Height

        ' SET GRAPH 18
        Dim deltaY, deltaX As Integer

        Dim Xmargin As Integer = 60
        Dim Ymargin As Integer = 80
        Dim LegendWidth As Integer = 100
        Dim GraphLabelOffset As Integer = 60
        ' Horizontal room is reduced by the label offset first, then by the margin and legend
        ' width. For example, a width of 800 leaves 800 - 60 - 60 - 100 = 580 px of plot width.
        cw = cw - GraphLabelOffset
        ' The vertical room shrinks as stages are added; with 5 stages and a height of 600, deltaY
        ' = 600 - 80 - 65 = 455.
        deltaY = ch - Ymargin - (ST.Count - 20 + 80)
        deltaX = cw - Xmargin - LegendWidth 'SET SCALE FOR THE GRAPH 18
        Dim d As Double

        Dim ProjectStartDate, ProjectEndDate As Date

        ' calculates_The_Begin_and_End_of_every_Stage_on_the_Graph
        Draw_StageDurationBars(target, ST, EXPT, ShowExpenseTrack, Xmargin, deltaY, cw, ch, True,
                               ProjectStartDate, ProjectEndDate)

        ' SET VECTORS TO BE PLOTTED
        For nS = -1 To nData
            ' The extra pass at nS = -1 puts a zero-cost point at the first stage's start, so each
            ' curve rises from zero instead of starting at the first stage's cost.
            If nS = -1 Then
                deltaT(nS + 1) = (ST(0).Stage_StartDate.ToOADate) - (ProjectStartDate.ToOADate)
                CTOT(0, nS + 1) = 0
                CTOT(1, nS + 1) = 0
                CTOT(2, nS + 1) = 0
                CTOT(3, nS + 1) = 0
                CTOT(4, nS + 1) = 0

            Else
                ' Each later point sits at its stage's end date, counted in days from the project
                ' start. Row 0 holds the total, row 1 the wall, row 2 the sum of the three support
                ' items, row 3 dewatering and row 4 excavation.
                deltaT(nS + 1) = (ST(nS).Stage_EndDate.ToOADate) - (ProjectStartDate.ToOADate)
                CTOT(0, nS + 1) = ST(nS).Cost_S.C_Total
                CTOT(1, nS + 1) = ST(nS).Cost_S.Cwall

                d = ST(nS).Cost_S.Ctb
                d = d + ST(nS).Cost_S.Cstruts
                d = d + ST(nS).Cost_S.Cslabs
                CTOT(2, nS + 1) = d

                CTOT(3, nS + 1) = ST(nS).Cost_S.Cwtr_T
                CTOT(4, nS + 1) = ST(nS).Cost_S.CexcT

            End If
        Next
        ' Index 0 is the zero point, so the rounding starts at 1.
        For nS = 1 To nData + 1
            For NE = 0 To 4
               ' Only values above 100 are rounded to whole units, so 1234.56 becomes 1235 while
               ' 87.4 keeps its decimals.
               If  CTOT(NE, nS) > 100 Then CTOT(NE, nS)  =Math.Round (CTOT(NE, nS),0)
            Next NE
        Next nS

        ' INTERPOLATES DATA TO SMOOTH RESULTS
        ' INTERPOLATE TOTAL COST
        Dim DV() As Double
        Dim DT() As Double
        Dim DV_Wall() As Double
        Dim DT_Wall() As Double
        Dim DV_Support() As Double
        Dim DT_Support() As Double
        Dim DV_Dewater() As Double
        Dim DT_Dewater() As Double
        Dim DV_Excav() As Double
        Dim DT_Excav() As Double
        Dim nP As Integer
        Dim nPts As Integer
        nS = 0
        ' All five series use the same upper bound and the same deltaT copy, so they enter the
        ' interpolation with matching lengths.
        nPts = CTOT.GetUpperBound(1)

        ReDim DV(nPts)
        ReDim DT(nPts)
        For NE = 0 To nPts
            DV(NE) = CTOT(nS, NE)
            DT(NE) = deltaT(NE)
        Next NE
        ' DT and DV are read again after this call, and the later copy takes its length from DT,
        ' not from nPts.
        Call SetGraphStageDates_And_Costs(ST, ProjectStartDate, DT, DV)

        ' INTERPOLATE WALL COST
        nS = 1
        nPts = CTOT.GetUpperBound(1)

        ReDim DV_Wall(nPts)
        ReDim DT_Wall(nPts)
        For NE = 0 To nPts
            DV_Wall(NE) = CTOT(nS, NE)
            DT_Wall(NE) = deltaT(NE)
        Next NE
        Call SetGraphStageDates_And_Costs(ST, ProjectStartDate, DT_Wall, DV_Wall)

        ' INTERPOLATE SUPPORT COST
        nS = 2
        nPts = CTOT.GetUpperBound(1)

        ReDim DV_Support(nPts)
        ReDim DT_Support(nPts)
        For NE = 0 To nPts
            DV_Support(NE) = CTOT(nS, NE)
            DT_Support(NE) = deltaT(NE)
        Next NE
        Call SetGraphStageDates_And_Costs(ST, ProjectStartDate, DT_Support, DV_Support)

        ' INTERPOLATE dewetering COST
        nS = 3
        nPts = CTOT.GetUpperBound(1)

        ReDim DV_Dewater(nPts)
        ReDim DT_Dewater(nPts)
        For NE = 0 To nPts
            DV_Dewater(NE) = CTOT(nS, NE)
            DT_Dewater(NE) = deltaT(NE)
        Next NE
        Call SetGraphStageDates_And_Costs(ST, ProjectStartDate, DT_Dewater, DV_Dewater)
        ' INTERPOLATE excavation COST
        nS = 4
        nPts = CTOT.GetUpperBound(1)

        ReDim DV_Excav(nPts)
        ReDim DT_Excav(nPts)
        For NE = 0 To nPts
            DV_Excav(NE) = CTOT(nS, NE)
            DT_Excav(NE) = deltaT(NE)
        Next NE
        Call SetGraphStageDates_And_Costs(ST, ProjectStartDate, DT_Excav, DV_Excav)

        ' TRANSFER DATA TO DEEDEX
        nS = DT.GetUpperBound(0)
        ReDim deltaT(nS)
        ReDim CTOT(4, nS)
        For nP = 0 To nS
            deltaT(nP) = DT(nP)

            CTOT(0, nP) = DV(nP)
            CTOT(1, nP) = DV_Wall(nP)
            CTOT(2, nP) = DV_Support(nP)
            CTOT(3, nP) = DV_Dewater(nP)
            CTOT(4, nP) = DV_Excav(nP)

        Next nP

        ' DEFINE DEEPEX parameters and DRAW BASIC

        Dim myPen() As DataSeriesSettings = New DataSeriesSettings(5) {}
        Dim Pen_Black As New Pen(Color.Black)

        Pen_Black.Color = Color.Black
        Pen_Black.Width = 1

        ' -------- settings for deepex
        For NE = 0 To 5
            myPen(NE).MarkSize = 7
            ' Using the loop index as the mark style gives each series a different marker index.
            myPen(NE).MarkStyle = NE

            myPen(NE).MyPen = New Pen(Color.Black)
            myPen(NE).nData = nData + 1
            myPen(NE).MyPen.Width = 2
            myPen(NE).ShowYvalues = True
            myPen(NE).ShowXvalues = False
            myPen(NE).AutoLine = True
            myPen(NE).BackColor = Color.Yellow
            myPen(NE).UseBackColor = True
        Next NE



        myPen(0).MyPen.Width = 3
        myPen(0).ForeColor = Color.Black
        myPen(1).ForeColor = Color.Gray
        myPen(2).ForeColor = Color.DarkGray
        myPen(3).ForeColor = Color.Blue
        myPen(4).ForeColor = Color.Brown
        myPen(5).ForeColor = Color.Red

        myPen(0).Title = "Est. Total stage cost"
        myPen(1).Title = "Est. Wall cost"
        myPen(2).Title = "Est. Total support cost"
        myPen(3).Title = "Est. Total dewatering cost"
        myPen(4).Title = "Est. Total excavation cost"
        myPen(5).Title = "Actual Expenses"

        myPen(0).MyPen.Color = Color.Black
        myPen(1).MyPen.Color = Color.Gray
        myPen(2).MyPen.Color = Color.DarkGray
        myPen(3).MyPen.Color = Color.Blue
        myPen(4).MyPen.Color = Color.Brown
        myPen(5).MyPen.Color = Color.Red
        myPen(5).MyPen.Width = 3


        ' temporary disable cost
        myPen(5).ShowYvalues = False

        Dim GraphData1 As GraphSetting
        Try

            ' DEFINE GRAPH4 SETTINGS

            GraphData1.ReverseY = True ' true
            GraphData1.ReverseX = False
            GraphData1.CrossX_Y = 0
            GraphData1.CrossY_X = 0
            GraphData1.LegendLocate = 0
            GraphData1.MajorGridPenX = New Pen(Color.Black)
            GraphData1.MinorGridPenY = New Pen(Color.LightGray)
            GraphData1.MajorGridPenY = New Pen(Color.Black)
            GraphData1.MinorGridPenX = New Pen(Color.LightGray)
            GraphData1.MajorGridPenX.Color = Color.DarkGray
            GraphData1.MajorGridPenY.Color = Color.DarkGray
            GraphData1.MajorGridX = 1
            GraphData1.MinorGridPenX.Color = Color.LightGray
            GraphData1.MinorGridPenY.Color = Color.LightGray
            GraphData1.MinorGridX = 1
            GraphData1.TickSizeX = 10
            GraphData1.TickSizeY = 10
            GraphData1.ShowLegend = True
            GraphData1.UseAutoScale = False
            GraphData1.UseMajorGridX = True
            GraphData1.UseMajorGridY = True
            GraphData1.UseMinorGridY = True
            GraphData1.UseMinorTickY = False
            GraphData1.UseMinorGridX = True
            GraphData1.UseMinorTickY = True


            GraphData1.XaxisPen = New Pen(Color.Black)
            GraphData1.YaxisPen = New Pen(Color.Black)
            GraphData1.XaxisPen.Color = Color.Black
            GraphData1.YaxisPen.Color = Color.Black

            ' SET THE GRAPH SCALES, LIMITS and TITLES
            GraphData1.Xmax = (ProjectEndDate.ToOADate) - ST(0).Stage_StartDate.ToOADate
            GraphData1.Xmin = (ProjectStartDate.ToOADate) - ST(0).Stage_StartDate.ToOADate

            GraphData1.Xtitle = "Construction Days"

            ' SET THE X AXIS DIVISION MARKERS
            Try
                ' The grid spacing depends on the project length: 150 days gives a major line
                ' every 100 days and a minor line every 10, while 60 days gives 10 and 5.
                If (ProjectEndDate.ToOADate) - (ProjectStartDate.ToOADate) >= 100 Then
                    GraphData1.MajorGridX = 100
                    GraphData1.MinorGridX = 10
                Else
                    GraphData1.MajorGridX = 10
                    GraphData1.MinorGridX = 5
                End If
            Catch ex As Exception

            End Try


            Try
                ' If the currency description cannot be read, the axis falls back to a blank title
                ' instead of aborting the chart.
                GraphData1.Ytitle = C.CUR.DES.ToString
            Catch ex As Exception
                GraphData1.Ytitle = " "
            End Try

            NE = CTOT.GetUpperBound(1)
            Try
                If ShowExpenseTrack Then
                    ' The last TotalCost entry is treated as the cumulative spend, so the axis
                    ' covers whichever is larger, the final estimated total or the actual spend.
                    ' Any failure reading the expense data drops to the estimate-only branch.
                    Dim nED As Integer = EXPT.TotalCost.GetUpperBound(0)
                    Dim Cumulative_Cost As Double = EXPT.TotalCost(nED)
                    GraphData1.Ymin = 0
                    ' Int(x / 10) * 10 truncates to a multiple of 10, for example 12345.6 becomes
                    ' 12340. The scale block below usually replaces this value.
                    GraphData1.Ymax = Int((Math.Max(CTOT(0, NE), Cumulative_Cost)) / 10) * 10
                    C_Max = Math.Max(CTOT(0, NE), Cumulative_Cost)

                Else
                    GraphData1.Ymin = 0
                    GraphData1.Ymax = Int((CTOT(0, NE)) / 10) * 10
                    C_Max = CTOT(0, NE)

                End If

            Catch ex As Exception
                GraphData1.Ymin = 0
                GraphData1.Ymax = Int((CTOT(0, NE)) / 10) * 10
                C_Max = CTOT(0, NE)
            End Try


            ' test for some possible limits...
            Dim my_Y_Scale As Double
            ' my_Y_Scale is the power of ten bracketing C_Max. Outside 0 to 100,000,000, for
            ' instance a negative total, it stays 0 and the else branch derives the grid from the
            ' truncated Ymax.
            If C_Max >= 0 And C_Max <= 100 Then my_Y_Scale = 10
            If C_Max > 100 And C_Max <= 1000 Then my_Y_Scale = 100
            If C_Max > 1000 And C_Max <= 10000 Then my_Y_Scale = 1000
            If C_Max > 10000 And C_Max <= 100000 Then my_Y_Scale = 10000
            If C_Max > 100000 And C_Max <= 1000000 Then my_Y_Scale = 100000
            If C_Max > 1000000 And C_Max <= 10000000 Then my_Y_Scale = 1000000
            If C_Max > 10000000 And C_Max <= 100000000 Then my_Y_Scale = 10000000

            If my_Y_Scale > 0 Then
                ' For C_Max = 2345 the scale is 1000, and Round(2.345 + 1) = 3 gives Ymax = 3000.
                ' Math.Round rounds midpoints to even, so C_Max = 2500 gives Round(3.5) = 4 and
                ' Ymax = 4000.
                GraphData1.Ymax = (Math.Round(C_Max / my_Y_Scale + 1, 0)) * my_Y_Scale
                GraphData1.MajorGridY = my_Y_Scale
                GraphData1.MinorGridY = my_Y_Scale / 2
            Else
                GraphData1.MajorGridY = GraphData1.Ymax / 10
                GraphData1.MinorGridY = GraphData1.MajorGridY / 2
            End If

            ' Ymin is always 0 here, so a zero Ymax would make the ScaleY division below divide by
            ' zero. The fallback of 100 prevents that.
            If GraphData1.Ymax = 0 Then
                GraphData1.Ymax = 100
            End If

            ' ScaleX is pixels per day; for example 580 px over a 145-day project gives 4 px per
            ' day.
            GraphData1.ScaleX = (deltaX) / (ProjectEndDate.ToOADate - ProjectStartDate.ToOADate)

            GraphData1.ScaleY = (deltaY - Ymargin - 20) / (GraphData1.Ymax - GraphData1.Ymin)

            ' DRAW THE AXES
            Dim Xshift As Integer = -deltaT(0) * GraphData1.ScaleX

            Try


                Call DrawGraphAxes(MyGraphics, Xmargin + LegendWidth, Ymargin, GraphData1, MyFontMedium, MyFontMedium)
            Catch ex As Exception

            End Try

            ' DRAW THE LEGEND
            Dim XlegendStart As Integer = Xmargin + LegendWidth + (GraphData1.Xmax - GraphData1.Xmin) * GraphData1.ScaleX + 5

            ' NEWLOAD DATA
            nS = CTOT.GetUpperBound(1)
            ' One buffer is reused for every series: each CTOT row is copied into it before
            ' drawing, and all five rows share deltaT as their X values.
            Dim MyC(nS) As Double
            For NE = 0 To 4
                ' DEFINE VECTORS
                For nP = 0 To nS

                    MyC(nP) = CTOT(NE, nP)

                Next
                ' DRAW THE DATA FOR NE Series  ' IMPORTANT, The ZERO goes to the PROJECT START DATE
                Call DrawDataSeries(MyGraphics, Xmargin + LegendWidth + Xshift, Ymargin, myPen(NE), GraphData1, deltaT, MyC, nS, MyFontMedium)

            Next

            If ShowExpenseTrack Then

                ' ADD DRAW OF COST TRACKING DATA
                Dim Cumulative_Cost() As Double
                Dim Exp_Dates() As Double
                Dim mpts As Integer = EXPT.TotalCost.GetUpperBound(0)
                Dim ni As Integer
                ReDim Cumulative_Cost(mpts)
                ReDim Exp_Dates(mpts)
                For ni = 0 To mpts
                    ' Expense dates use the project start as day zero, the same base as deltaT, so
                    ' the same Xshift lines them up with the estimates. Amounts are rounded to
                    ' whole units.
                    Exp_Dates(ni) = EXPT.Dates(ni).ToOADate - ProjectStartDate.ToOADate ' has Project begin as zero
                    Cumulative_Cost(ni) = Math.Round(EXPT.TotalCost(ni), 0)
                Next ni
                ' DRAW THE DATA FOR NE Series
                Call DrawDataSeries(MyGraphics, Xmargin + LegendWidth + Xshift, Ymargin, myPen(5), GraphData1, Exp_Dates, Cumulative_Cost, mpts, MyFontMedium)
            End If


            ' The legend receives all six series settings regardless of ShowExpenseTrack.
            Call DrawLegendAtXY(MyGraphics, Xmargin + LegendWidth, Ymargin, GraphData1, myPen, Xmargin + LegendWidth + 20, Ymargin + 20)

            ' DRAW THE TITLE OF THE FIGURE 18
            Dim graphTitle As String
            Dim mygraphFont As Font
            Dim smallFont As Font
            Dim myBrush As SolidBrush

            graphTitle = "COST ESTIMATION SUMMARY VS. EXCAVATION STAGE"
            mygraphFont = New Font("Arial", 14, FontStyle.Bold)
            smallFont = New Font("Arial", 10, FontStyle.Bold)
            myBrush = New SolidBrush(Color.Black)
            ' The title is centred by guessing 6 px per character: 44 characters on an 800 px
            ' target start at 400 - 264 = 136. The subtitle below uses 3.5 px per character.
            MyGraphics.DrawString(graphTitle, mygraphFont, myBrush, (target.Width) / 2 - (graphTitle.Length * 6), 10)

            graphTitle = "PROJECT: " + P3.GeneralInfo.Name
            ' City and state come from the first DEEP_COST entry only.
            graphTitle = graphTitle + " , City: " + P3.DEEP_COST(0).CityCST.City
            graphTitle = graphTitle + " , State: " + P3.DEEP_COST(0).StateDes


            MyGraphics.DrawString(graphTitle, smallFont, myBrush, (target.Width) / 2 - (graphTitle.Length * 3.5), 30)
            mygraphFont.Dispose()
            smallFont.Dispose()
            myBrush.Dispose()


        Catch ex As Exception
        Finally
            ' All six series pens exist before the Try begins, so each one can be disposed here.
            ' The grid and axis pens are checked for Nothing because an early exception can leave
            ' them unassigned.
            Pen_Black.Dispose()
            For NE = 0 To 5
                myPen(NE).MyPen.Dispose()
            Next NE
            If GraphData1.MajorGridPenX IsNot Nothing Then GraphData1.MajorGridPenX.Dispose()
            If GraphData1.MinorGridPenX IsNot Nothing Then GraphData1.MinorGridPenX.Dispose()
            If GraphData1.MajorGridPenY IsNot Nothing Then GraphData1.MajorGridPenY.Dispose()
            If GraphData1.MinorGridPenY IsNot Nothing Then GraphData1.MinorGridPenY.Dispose()
            If GraphData1.XaxisPen IsNot Nothing Then GraphData1.XaxisPen.Dispose()
            If GraphData1.YaxisPen IsNot Nothing Then GraphData1.YaxisPen.Dispose()
        End Try
        End Using

    End Sub
    ''' <summary>
    ''' Builds the excavation cost grid for stage MyN and draws it at (MyXo, MyYo) with the stage
    ''' title. The grid passed ByRef comes back filled and sized by the prepare routine.
    ''' </summary>
    Public Sub Draw_ExcavationCostTable(ByRef target As Object, ByRef MyN As Integer, ByRef SC As StageCost, ByRef C As COST, ByVal MyXo As Integer, ByVal MyYo As Integer, ByRef MyI As ProjectInformation)

        Dim S As String
        S = "Excavation Costs Stage " + CStr(MyN) ' FIGURE TITLE
        Dim myTable(,) As String
        Call Cost_PrepareExcavationCostTable(myTable, MyN, SC, C, MyI)

        Call DrawTable(target, MyXo, MyYo, myTable, True, S, 10)

    End Sub
    ''' <summary>
    ''' Fills a 7-column by 9-row grid indexed as S(column, row). Row 0 holds headers, row 1 units,
    ''' rows 2 to 7 the excavation items and row 8 the totals. Column 6 takes the cumulative
    ''' T-suffixed fields, and all numbers are rounded to one decimal and formatted with CStr under
    ''' the current culture.
    ''' </summary>
    Public Sub Cost_PrepareExcavationCostTable(ByRef S As String(,), ByRef MyN As Integer, ByRef SC As StageCost, ByRef C As COST, ByRef MyI As ProjectInformation)

        ' Because S is ByRef, this ReDim replaces the caller's array, and any earlier contents are
        ' discarded.
        ReDim S(6, 8)
        Dim O As String


        ''''''    "UnitSystem = 0 metric"
        ''''''    "UnitSystem = 1 S.I English"
        Select Case MyI.UnitSystem
            ' Only UnitSystem 1 shows cubic yards; 0 or any other value falls to the metric label.
            Case 1
                '    "UnitSystem = 1 English Units"
                O = "C.Y."

            Case Else
                '    "UnitSystem = 0 metric"
                O = "m3"

        End Select

        Dim S1 As String  ' FIGURE TITLE
        S1 = "Excavation Costs Stage " + CStr(MyN) ' FIGURE TITLE


        S(0, 0) = "Item"
        S(1, 0) = "Unit"
        S(2, 0) = "Quantity"
        S(3, 0) = "Material"
        S(4, 0) = "Labor"
        S(5, 0) = "Total Stage"
        S(6, 0) = "Cumulative Cost"

        Dim n As Integer = 1
        S(0, n) = "Description"
        S(1, n) = " - "
        S(2, n) = " "
        ' Each cost column header includes the currency description, so C.CUR must be set before
        ' this runs.
        S(3, n) = "Cost (" + C.CUR.DES + ")"
        S(4, n) = "Cost (" + C.CUR.DES + ")"
        S(5, n) = "Cost (" + C.CUR.DES + ")"
        S(6, n) = "Cost (" + C.CUR.DES + ")"

        n = 2
        S(0, n) = "Excavated Soil"
        S(1, n) = O
        S(2, n) = CStr(Math.Round(SC.Vexc_Soil, 1))
        S(3, n) = " - "
        ' For items without a material share, the labor column and the stage total show the same
        ' field.
        S(4, n) = CStr(Math.Round(SC.Cexc_Soil, 1))
        S(5, n) = CStr(Math.Round(SC.Cexc_Soil, 1))
        S(6, n) = CStr(Math.Round(SC.Cexc_SoilT, 1))


        n = 3
        S(0, n) = "Excavated Rock"
        S(1, n) = O
        S(2, n) = CStr(Math.Round(SC.Vexc_Rock, 1))
        S(3, n) = " - "
        S(4, n) = CStr(Math.Round(SC.Cexc_Rock, 1))
        S(5, n) = CStr(Math.Round(SC.Cexc_Rock, 1))
        S(6, n) = CStr(Math.Round(SC.Cexc_RockT, 1))

        n = 4
        S(0, n) = "Backilling Soil"
        S(1, n) = O
        S(2, n) = CStr(Math.Round(SC.Vexc_Back, 1))
        ' Backfilling is the one row whose stage total is split into material and labor fields,
        ' shown in columns 3 and 4.
        S(3, n) = CStr(Math.Round(SC.Cexc_BackM, 1))
        S(4, n) = CStr(Math.Round(SC.Cexc_BackI, 1))
        S(5, n) = CStr(Math.Round(SC.Cexc_Back, 1))
        S(6, n) = CStr(Math.Round(SC.Cexc_BackT, 1))

        n = 5
        S(0, n) = "Soil Compaction"
        S(1, n) = O
        S(2, n) = CStr(Math.Round(SC.Vexc_Comp, 1))
        S(3, n) = " - "
        S(4, n) = CStr(Math.Round(SC.Cexc_Comp, 1))
        S(5, n) = CStr(Math.Round(SC.Cexc_Comp, 1))
        S(6, n) = CStr(Math.Round(SC.Cexc_CompT, 1))

        n = 6
        S(0, n) = "Add. Cost for Contaminated Soil"
        S(1, n) = O
        S(2, n) = CStr(Math.Round(SC.Vexc_Cont, 1))
        S(3, n) = " - "
        S(4, n) = CStr(Math.Round(SC.Cexc_Cont, 1))
        S(5, n) = CStr(Math.Round(SC.Cexc_Cont, 1))
        S(6, n) = CStr(Math.Round(SC.Cexc_ContT, 1))

        n = 7
        S(0, n) = "Hauling Costs"
        S(1, n) = O
        S(2, n) = CStr(Math.Round(SC.Vexc_Haul, 1))
        S(3, n) = " - "
        S(4, n) = CStr(Math.Round(SC.Cexc_Haul, 1))
        S(5, n) = CStr(Math.Round(SC.Cexc_Haul, 1))
        S(6, n) = CStr(Math.Round(SC.Cexc_HaulT, 1))

        ' Incrementing from 7 puts the totals on row 8, the last row allowed by the ReDim; adding
        ' a line item before it needs a larger bound.
        n = n + 1
        S(0, n) = "Total Cost"
        S(1, n) = " - "
        S(2, n) = " - "
        S(3, n) = " - "
        S(4, n) = " - "
        S(5, n) = CStr(Math.Round(SC.Cexc, 1))
        S(6, n) = CStr(Math.Round(SC.CexcT, 1))

    End Sub
    ''' <summary>
    ''' Same pattern as the excavation table: Cost_PrepareWallCostTable fills the grid from the
    ''' stage costs and the wall, then DrawTable renders it at (MyXo, MyYo).
    ''' </summary>
    Public Sub Draw_WallCostTable(ByRef target As Object, ByRef MyN As Integer, ByRef SC As StageCost, ByRef C As COST, ByRef MyW As Wall, ByVal MyXo As Integer, ByVal MyYo As Integer, ByRef MyI As ProjectInformation)

        Dim S As String

        S = "Wall Costs Stage " + CStr(MyN) ' FIGURE TITLE
        Dim myTable(,) As String
        Call Cost_PrepareWallCostTable(myTable, MyN, SC, C, MyW, MyI)

        Call DrawTable(target, MyXo, MyYo, myTable, True, S, 10)

    End Sub

 

End Module
End Namespace
