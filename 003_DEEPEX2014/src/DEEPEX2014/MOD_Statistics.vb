Option Explicit On
Imports System.Math


Namespace DEEPEX2014
''' <summary>
''' Random draws use the shared Rnd generator, so the sequences depend on how it is seeded.
''' </summary>
Module MOD_Statistics


    Public Function GetAverage(ByRef VAL() As Double) As Double
        Dim UB As Integer
        Dim Sum As Double
        Dim I%

        UB = VAL.GetUpperBound(0)
        For I = 0 To UB
            Sum = Sum + VAL(I)
        Next
        ' An empty array gives 0 / 0, so the result is NaN.
        Sum = Sum / (UB + 1)


        GetAverage = Sum

    End Function

    Public Function GetStandardDeviation(ByRef VAL() As Double) As Double
        Dim Mean, Sum As Double
        Dim UB%
        Dim I%
        Mean = GetAverage(VAL)

        UB = VAL.GetUpperBound(0)

        For I = 0 To UB
            ' This sums squared deviations. The result is the square root of their mean about the
            ' average, divided by N rather than N - 1.
            Sum = Sum + Math.Pow(VAL(I) - Mean, 2)
        Next
        GetStandardDeviation = Math.Sqrt(Sum / (UB + 1))

    End Function
    Public Function GetStandardDeviation(ByRef VAL As List(Of Double)) As Double
        Dim Mean, Sum As Double
        Dim UB%
        Dim I%
        Mean = List_FindAverage(VAL)

        UB = VAL.Count - 1

        For I = 0 To UB
            ' Same sum as the array version: the result is the square root of the mean squared
            ' deviation, divided by the count.
            Sum = Sum + Math.Pow(VAL(I) - Mean, 2)
        Next
        GetStandardDeviation = Math.Sqrt(Sum / (UB + 1))

    End Function
    'yPROP = The proportion
    'SDEV = The standard deviation
    'mean1 = The mean value

    Public Function FindX_NormalDist(ByRef mean1 As Double, ByRef SDEV As Double, yPROP As Double) As Double
        'mean1 is the mean value. SDEV is the standard deviation.
        'yPROP is the proportion.
        'For proportions up to 0.5: x = mean1 - SDEV * SQRT(2) * inverf(1 - 2 * P).
        'For larger proportions the offset is added to the mean value.
        'Make sure that the input value is not more than 1 And more than 0.
        yPROP = Math.Min(Math.Max(yPROP, 0.0000000001), 1.0#)
        If yPROP <= 0.5 Then
            FindX_NormalDist = mean1 - SDEV * Math.Sqrt(2) * CDbl(inverf(1 - 2 * yPROP))
        Else
            FindX_NormalDist = mean1 + SDEV * Math.Sqrt(2) * CDbl(inverf(2 * yPROP - 1))
        End If

    End Function

    Public Sub GetRangePercentages(ByRef VAL() As Double, ByRef LIML() As Double, ByRef LIMU() As Double, ByRef PR() As Double)
        Dim N% 'Number of VALUEs
        Dim I% 'Index of VAL
        Dim J%
        Dim NP() As Integer 'numbers per range
        Dim nRanges%
        Dim N0%


        N = VAL.GetUpperBound(0) + 1
        ' LIML's upper bound is the last bin index, so PR gets one entry per bin. LIMU must be at
        ' least as long.
        nRanges = LIML.GetUpperBound(0)
        ReDim PR(nRanges)
        ReDim NP(nRanges)

        For J = 0 To nRanges
            N0 = N - 1
            For I = 0 To N0
                ' Bins are half-open [LIML, LIMU). A value equal to an upper limit goes to the
                ' next bin, and values outside every bin are not counted, so the percentages can
                ' total less than 100.
                If (VAL(I) >= LIML(J)) And (VAL(I) < LIMU(J)) Then
                    NP(J) += 1
                End If
            Next
        Next


        For J = 0 To nRanges
            ' This is a percentage of all values, not only of those binned. Example: 3 of 8 values
            ' give 37.5. With no values N is 0 and every entry is NaN.
            PR(J) = NP(J) / N * 100
        Next

    End Sub
    Public Sub SetStandardPercentageLimits(ByRef VALS() As Double, ByRef DIV As Double, nMIN%, nMAX%, ByRef LIML As Double(), ByRef LIMU As Double())
        ' This sub aims at constructing a new set of bins Limits LIML and LIMU so as to allow Statistics Operation
        'These statistics are set around the values of the sample VALS and should be adapted with display

        Dim UB%
        Dim I%
        Dim VMIN As Double
        Dim Start As Double
        Dim Ending As Double
        Dim DivInt As Double
        Dim NY%

        ' VALS must hold at least one value.
        UB = VALS.GetUpperBound(0)


        'Finding the extreme values
        VMIN = VALS(0)
        Ending = VALS(0)
        For I = 0 To UB
            VMIN = Min(VMIN, VALS(I))
            Ending = Max(Ending, VALS(I))
        Next

        ' Setting these extreme values so as to be multiples of the required divisions round the values of the sample
        Start = Int(VMIN / DIV) * DIV
        ' Int floors toward negative infinity, so Start is already the multiple of DIV at or below
        ' the minimum; -1.2 with DIV 0.5 gives -1.5.
        If VMIN < Start Then
            Start = Start - DIV
        End If

        ' One division is added above the floor of the maximum, so Ending always lies above the
        ' largest value. Example: DIV 0.5 and values 1.2 to 3.7 give Start 1.0, Ending 4.0 and NY
        ' 6.
        Ending = Int(Ending / DIV) * DIV + DIV 'Here we should add one more division for safety reasons

        'Finding how many divisions are necessary to cover this range

        NY = (Ending - Start) / DIV
        DivInt = DIV

        If Ending <> Start Then

            ' NY is rounded to a whole number at each step. The halving loop runs last, so it wins
            ' when nMIN and nMAX cannot both be met.
            Do While NY > nMAX
                DivInt = DivInt * 2
                NY = (Ending - Start) / DivInt
            Loop

            Do While NY < nMIN
                DivInt = DivInt * 0.5
                NY = (Ending - Start) / DivInt
            Loop
        End If

        ' Upper bound NY gives NY + 1 bins, and the last one reaches one division past Ending.
        ' With the example above the bins run from 1.0–1.5 up to 4.0–4.5.
        ReDim LIML(NY)
        ReDim LIMU(NY)

        For I = 0 To NY
            LIML(I) = Start + DivInt * I
            LIMU(I) = LIML(I) + DivInt
        Next


    End Sub

    Public Sub DrawBarStatisticsGraph(ByRef g As Graphics, ByRef MyD As DataSeriesSettings,
                                  ByRef MyG As GraphSetting, ByRef PR() As Double, ByRef LIML() As Double,
                                  ByRef LIMU() As Double, ByRef MyXo%, ByRef MyYo%, ByRef MyWidth%, ByRef MyHeight%,
                                  ByVal MyFontTitle As Font, ByVal MyFont As Font)

        ' Exceptions are caught and ignored, so a failure leaves whatever was drawn so far.
        Try
            DrawGraphAxesGR(g, MyWidth, MyHeight, MyXo, MyYo, MyG, MyFontTitle, MyFont)
            DrawSingleStaticsBarsGR(g, MyWidth, MyHeight, MyXo, MyYo, PR, LIML, LIMU, MyD, MyG, MyFont)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub DrawSingleStaticsBarsGR(ByRef g As Graphics, ByRef MyWidth%, ByRef MyHeight%, Xo#, Yo#, PR#(), ByRef LIML#(), ByRef LIMU#(),
                            ByRef MyD As DataSeriesSettings, ByRef MyG As GraphSetting, ByVal MyFont As Font)
        Dim N As Integer 'Number of data values
        Dim I As Integer 'Index
        Dim xl As Integer
        Dim xu As Integer
        Dim yo1 As Integer
        Dim Yi As Integer
        Dim ScaleX# = MyG.ScaleX
        Dim ScaleY# = MyG.ScaleY
        Dim DI%
        Dim DYI%
        Dim xMIN#
        Dim yMIN#
        Dim myP As Pen 'The Pen for marking
        Dim MyB As New SolidBrush(Color.Black)
        Dim DigI As Integer = 2
        Dim myLabel As String
        Dim xLB As Integer

        MyB.Color = MyD.BackColor

        Try


            If MyG.UseAutoScaleX Then
                ScaleX = (MyWidth - Xo - 40) / Math.Abs(MyG.Xmax - MyG.Xmin)
                MyG.ScaleX = ScaleX
            End If
            If MyG.UseAutoScaleY Then
                If MyG.ReverseY Then
                    ScaleY = (MyHeight - Yo - 50) / Math.Abs(MyG.Ymax - MyG.Ymin)
                Else
                    ScaleY = -(Yo - 50) / Math.Abs(MyG.Ymax - MyG.Ymin)
                End If
                MyG.ScaleY = ScaleY
            End If


            If MyG.ReverseX = False Then
                DI = 1
                xMIN = MyG.Xmin
            Else
                DI = -1
                xMIN = MyG.Xmax
            End If




            If MyG.ReverseY = False Then
                DYI = 1
                yMIN = MyG.Ymin
            Else
                DYI = -1
                yMIN = MyG.Ymax
            End If


            myP = MyD.MyPen
            N = PR.GetUpperBound(0)
            Dim MyPATH As New System.Drawing.Drawing2D.GraphicsPath


            For I = 0 To N
                ' Empty bins draw neither a bar nor a label.
                If PR(I) > 0 Then
                    ' The +1 and -1 pixel offsets leave a 2-pixel gap between adjacent bars.
                    xl = CType(Xo + (LIML(I) - xMIN) * DI * ScaleX + 1, Integer)
                    xu = CType(Xo + (LIMU(I) - xMIN) * DI * ScaleX - 1, Integer)
                    yo1 = Yo
                    ' ScaleY is negative when Y is not reversed, so larger percentages are drawn
                    ' higher on screen.
                    Yi = Yo + (PR(I) - yMIN) * DYI * ScaleY
                    MyPATH.AddLine(xl, yo1, xl, Yi)
                    MyPATH.AddLine(xl, Yi, xu, Yi)
                    MyPATH.AddLine(xu, Yi, xu, yo1)
                    MyPATH.AddLine(xu, yo1, xl, yo1)
                    g.FillPath(MyB, MyPATH)
                    g.DrawPath(myP, MyPATH)
                    ' The path is reset so the next bar's outline does not include this one.
                    MyPATH.Reset()

                    If MyD.MarkStyle > 0 Then
                        DrawMarkGR(g, MyWidth, MyHeight, xl, Yi, MyD)
                        DrawMarkGR(g, MyWidth, MyHeight, xu, Yi, MyD)
                    End If

                End If
            Next
            If MyD.ShowYvalues Then
                For I = 0 To N
                    If PR(I) > 0 Then
                        xl = CType(Xo + (LIML(I) - xMIN) * DI * ScaleX + 1, Integer)
                        xu = CType(Xo + (LIMU(I) - xMIN) * DI * ScaleX - 1, Integer)
                        yo1 = Yo
                        Yi = Yo + (PR(I) - yMIN) * DYI * ScaleY
                        myLabel = CStr(System.Math.Round(PR(I), DigI))
                        ' The label is centred at about 4 pixels per character and drawn 15 pixels
                        ' above the bar top.
                        xLB = CType((xu + xl) / 2 - myLabel.Length * 4, Integer)
                        g.DrawString(myLabel, MyFont, MyB, xLB, Yi - 15)
                    End If


                Next
            End If
            MyPATH.Dispose()



        Catch ex As Exception

        Finally
            MyB.Dispose()
        End Try
    End Sub
    Public Sub DrawStatisticalGraphCompleteForReports(ByRef g As Graphics, ByRef TypeGraph As Integer, ByRef MyWidth As Integer, ByRef MyHeight As Integer, VAL() As Double, ByRef LIML() As Double, ByRef LIMU() As Double,
                                                      ByRef MyDF As DataSeriesSettings, ByRef nMIN As Integer, ByRef nMAX As Integer, ByRef MyXo As Integer,
                                                      ByRef MyYo As Integer, ByRef ShowLowerLimit1 As Boolean, ByRef ShowUpperLimit1 As Double, ByRef LowerLIM As Double,
                                                      ByRef UpperLIM As Double, ByRef MyU%, ByRef MyTitle$, ByRef xAxisTitle$)
        'Aim : To Draw the bar diagram of statistics in reports
        'nMIN, nMAX : The minimum and maximum number of divisions on the x axis 
        'VAL() is the vector of values for which the percentages are defined

        Dim Xmin As Double
        Dim Xmax As Double
        Dim DIVX As Double
        Dim MyGS As GraphSetting
        Dim xMaxInt As Integer
        Dim xMinInt As Integer
        Try

            'Get the number of divisions for better visualization
            xMaxInt = nMAX
            xMinInt = nMIN

            ' For TypeGraph above 2, Xmax becomes the highest upper limit of a non-empty bin and
            ' Xmin stays 0. VAL holds the percentages here, one per bin, aligned with LIMU.
            If TypeGraph > 2 Then
                For I As Integer = 0 To VAL.GetUpperBound(0)
                    If VAL(I) > 0 Then
                        Xmax = Max(Xmax, LIMU(I))
                    End If
                Next
            End If

            DIVX = GetUnitDivision_Parameter(TypeGraph, MyU, Xmin, Xmax, nMIN, nMAX)

            If TypeGraph > 2 Then
                ' For these types, divisions larger than 1 are truncated to whole numbers.
                If DIVX > 1.0# Then
                    DIVX = Int(DIVX)
                End If
            End If
            MyDF.MyPen.Color = Color.Red
            MyDF.MyPen.Width = 1
            MyDF.ForeColor = Color.Red 'Mark Color

            MyDF.BackColor = Color.Blue 'fill Color


            MyDF.MyPen.Width = 2

            MyDF.MarkSize = 10
            MyDF.MarkStyle = 0
            MyDF.ShowYvalues = True

            SetDefault_StatisticsGraphSettings(VAL, LIML, LIMU, DIVX, 10.0#, MyGS, TypeGraph, True, Project3D.GeneralInfo.UnitSystem, MyTitle)


            MyGS.UseAutoScaleY = True
            MyGS.UseAutoScale = True
            MyGS.UseAutoScaleY = True
            MyGS.UseMajorGridX = True
            MyGS.UseMinorGridX = True

            MyGS.ReverseY = False
            If MyGS.ReverseY Then
                MyGS.ScaleY = (MyHeight - 50 - MyYo) / Math.Abs(MyGS.Ymax - MyGS.Ymin)
            Else
                ' This value is negative so percentages rise upward from MyYo.
                MyGS.ScaleY = -(MyHeight - MyYo) / Math.Abs(MyGS.Ymax - MyGS.Ymin)
            End If
            MyGS.ScaleX = (MyWidth - MyXo) / (MyGS.Xmax - MyGS.Xmin)
            MyGS.LegendLocate = 0
            MyGS.Xtitle = xAxisTitle
            MyGS.Ytitle = "(%)"

            DrawBarStatisticsGraph(g, MyDF, MyGS, VAL, LIML, LIMU, MyXo, MyYo, MyWidth, MyHeight, MOD_DrawDeepEX2D.MyFontLarge, MOD_DrawDeepEX2D.MyFontLarge)

            'Draw limiting lines
            Dim yVal(1) As Double
            Dim yVal1(1) As Double
            yVal(1) = MyGS.Ymax
            Dim xVa(1) As Double
            Dim xVa1(1) As Double
            xVa(1) = MyGS.Ymax
            Dim MyDF1 As New DataSeriesSettings
            DefaultSingleDataSeriesSettings(MyDF1, Color.Black)
            MyDF1.ForeColor = Color.Black
            MyDF1.BackColor = Color.Red
            MyDF1.MyPen.Color = Color.Red
            MyDF1.ShowXvalues = True

            ArraySetVal(xVa1, UpperLIM)
            ArraySetVal(yVal1, LowerLIM)
            If ShowLowerLimit1 = True Then
                DrawDataSeries(g, MyXo, MyYo, MyDF1, MyGS, yVal1, yVal, 1, MOD_DrawDeepEX2D.MyFontMedium)

            End If
            If ShowUpperLimit1 = True Then
                DrawDataSeries(g, MyXo, MyYo, MyDF1, MyGS, xVa1, xVa, 1, MOD_DrawDeepEX2D.MyFontMedium)

            End If


        Catch ex As Exception

        End Try

    End Sub

    Public Function xAtCumulativeDensityFunction(m, s, Po)
        'mean m, standard deviation s, proportion p
        Return m + s * Math.Sqrt(2) * inverf(2 * Po - 1)
    End Function
    Public Function inverf(x As Double)
        ' Rational approximation in x. The argument must lie in -1 to 1, so Po must lie in 0 to 1.
        Return Math.Sqrt(Math.PI) / 2 * x * (1 - 13813.58289783432 * Math.Pow(x, 2) / 17352 + 1100924.7621283147 * Math.Pow(x, 4) / 14575680) /
            (1 - 18356.32587492516 * Math.Pow(x, 2) / 17352 + 202652.58716756778 * Math.Pow(x, 4) / 971712)
    End Function

    Public Function NORMAL_Integrate(ByVal x2 As Double, ByVal x1 As Double, ByVal Xav As Double, ByVal stv As Double, ByVal nD%) As Double

        'Integrates the normal distribution of random variable x with mean value Xav and standard deviation stv 
        'From x1 to x2 using nD equal divisions on the x axis

        Dim X As Double
        Dim Xo As Double
        Dim DX As Double
        Dim I%
        Dim SUM As Double
        Dim c As Double

        DX = (x2 - x1) / nD
        SUM = 0

        c = 1 / (stv * Sqrt(2 * PI))

        Xo = x1
        For I = 1 To nD
            X = x1 + I * DX
            Xo = X - DX
            ' Trapezoidal rule: each step adds the mean of the densities at both ends times DX. nD
            ' must be positive and stv must not be 0.
            SUM += c * (Exp(-((X - Xav) ^ 2) / (2 * stv ^ 2)) + Exp(-((Xo - Xav) ^ 2) / (2 * stv ^ 2))) * DX / 2
        Next

        Return SUM

    End Function

    Public Sub GenerateGauseRandom(ByRef X() As Double, ByVal nI As Integer, ByRef xMEAN As Double, ByRef STD As Double, ByRef UseLimits As Boolean, ByRef Xmin As Double, ByRef Xmax As Double)
        Dim I%
        Try
            ReDim X(nI - 1)

            For I = 0 To nI - 1
                X(I) = GetGausse(xMEAN, STD, UseLimits, Xmin, Xmax)
            Next
        Catch ex As Exception

        End Try
    End Sub
    Public Function GetGausse(ByRef MEAN As Double, ByRef STD As Double, ByVal UseLimits As Boolean, ByVal LimitDown As Double, ByVal LimitUP As Double) As Double
        'gets a new statistically logic value assuming 
        'That the variable value follows Gausse rule around the mean with STD

        Dim x1 As Double
        Dim x2 As Double
        Dim W As Double
        Dim VALUE As Double

        ' W starts at 2 so the loop draws at least one point.
        W = 2
        Do While W >= 1
            x1 = 2.0# * Rnd() - 1
            x2 = 2.0# * Rnd() - 1
            W = x1 * x1 + x2 * x2
        Loop
        ' Polar method: a point uniform in the unit disc turns into a standard normal deviate.
        ' Only the x1 coordinate is used; the x2 coordinate is dropped.
        W = Math.Sqrt((-2 * Math.Log(W)) / W)
        VALUE = x1 * W * STD + MEAN

        If UseLimits Then
            ' Out-of-range samples are moved onto the limits rather than redrawn, so probability
            ' collects at LimitDown and LimitUP.
            VALUE = Max(VALUE, LimitDown)
            VALUE = Min(VALUE, LimitUP)
        End If

        GetGausse = VALUE

    End Function

    Public Sub Calculate_StatisticsForX(ByRef X() As Double, ByRef VAL() As Double, ByRef PR() As Double, ByRef LIML() As Double, ByRef LIMU() As Double,
                                        ByRef MyU%, ByRef nXI%, ByRef nMin%, ByRef nMax%)


        Dim UB% 'the Up bound of X
        Dim I% 'Index
        Dim V As Double
        Dim VMIN As Double 'Minimum value
        Dim VMAX As Double 'Maximum value
        Dim M1%
        Dim DIX As Double


        UB = X.GetUpperBound(0)


        'Setting the maximum and minimum values are based on the divisions to be used
        M1 = -1


        For I = 0 To UB
            V = X(I)
            M1 += 1
            ' VAL is rebuilt as a copy of X one element at a time.
            ReDim Preserve VAL(M1)
            VAL(M1) = V

            ' VMIN and VMAX start at 0, so the range always includes zero; values 3 to 7 give 0 to
            ' 7.
            VMIN = Min(X(I), VMIN)
            VMAX = Max(X(I), VMAX)

        Next


        ' For an empty X, M1 stays -1 and no limits or percentages are produced.
        If M1 >= 0 Then
            If nXI > 2 Then
                VMAX = (Int(VMAX / 0.1)) * 0.1 + 0.1
                VMIN = (Int(VMIN / 0.1)) * 0.1
            End If

            'BASED ON X

            DIX = GetUnitDivision_Parameter(nXI, MyU, VMIN, VMAX, nMin, nMax)

            SetStandardPercentageLimits(VAL, DIX, nMin, nMax, LIML, LIMU)
            'This Sub calculates the Limits of the divisions
            GetRangePercentages(VAL, LIML, LIMU, PR)
            'This sub calculates the percentage of the number of values on each bar
        End If

    End Sub
    Public Function GetUnitDivision_Parameter(ByRef nXI%, ByRef MyU%, ByRef Xmin#, ByRef Xmax#, ByRef nMIN%, ByRef nMAX%) As Double

        Dim DIVX#

        ' The base division depends on quantity type nXI and unit system MyU (1 metric, above 1
        ' English). For types 0 to 2, a MyU below 1 leaves it at 0.
        Select Case nXI
            Case 0
                If MyU = 1 Then
                    DIVX = 10
                End If
                If MyU >= 2 Then
                    DIVX = 25
                End If
            Case 1
                If MyU = 1 Then
                    DIVX = 5
                End If
                If MyU >= 2 Then
                    DIVX = 20
                End If
            Case 2
                If MyU = 1 Then
                    DIVX = 0.5
                End If
                If MyU >= 2 Then
                    DIVX = Project3D.GeneralInfo.ConvLD * 0.01
                End If
            Case 3
                DIVX = 0.1
            Case Else
                DIVX = 0.1
        End Select

        'Check to make sure that nmin<nact<nmax
        Dim DIVXI As Double 'Divider if the range is larger than nMax times DIVX
        Dim DIVXf As Double 'Divider if the range is smaller than nMIN times DIVX
        Dim nAct As Integer

        DIVXI = (Xmax - Xmin) / nMIN
        DIVXf = (Xmax - Xmin) / nMAX

        nAct = (Xmax - Xmin) / DIVX

        ' A zero range returns the base division, because the halving loop would never end with
        ' the count stuck at 0.
        If Xmax = Xmin Then Return DIVX

        ' Counts are rounded to integers. Example: range 3 with base 10, nMIN 5 and nMAX 20 halves
        ' through 10, 5, 2.5, 1.25 to 0.625, where 3 / 0.625 = 4.8 rounds to 5 and the loop stops.
        Do While nAct < nMIN
            DIVX = DIVX * 0.5
            nAct = (Xmax - Xmin) / DIVX
        Loop

        Do While nAct > nMAX
            DIVX = DIVX * 2
            nAct = (Xmax - Xmin) / DIVX
        Loop
        Return DIVX
    End Function

    ''' <summary>
    ''' Find the settings of the statistical graphs vertical bar
    ''' </summary>
    ''' <param name="PR"></param>
    ''' <param name="LIML"></param>
    ''' <param name="LIMU"></param>
    ''' <param name="DIVX"></param>
    ''' <param name="DIVY"></param>
    ''' <param name="g"></param>
    ''' <param name="nIX">0) N values 1(m) 2(GN) 3(m/s) 4(m/s)^2</param>
    ''' <param name="SetColors"></param>
    ''' <param name="MyU">MyU=1 Metric MyU>1 English System</param>
    ''' <param name="Xtitle"></param>
    Public Sub SetDefault_StatisticsGraphSettings(ByVal PR As Double(), ByVal LIML As Double(), ByVal LIMU As Double(), ByVal DIVX As Double, ByVal DIVY As Double,
                                                  ByRef g As GraphSetting, ByVal nIX As Integer, ByVal SetColors As Boolean, ByVal MyU As Integer, ByVal Xtitle As String)
        Dim TitleText As String = Nothing
        g.Xtitle = TitleText

        TitleText = "(%)"
        g.Ytitle = TitleText
        Dim I%
        Dim N% 'Number of customized values


        N = LIML.GetUpperBound(0)

        ' This leaves one division of margin on each side of the bins. LIML and LIMU must not be
        ' empty.
        Dim Xmin# = LIML(0) - DIVX
        Dim Xmax# = LIMU(N) + DIVX
        Dim Ymin#
        Dim Ymax#


        'Now Find maximum and minimum values
        For I = 0 To N
            Ymax = Math.Max(PR(I), Ymax)
        Next


        ' The tallest bar is rounded up to the next whole DIVY and capped at 100%. Example: 37.5
        ' with DIVY 10 gives 40, while exactly 40 gives 50.
        Ymax = Int(Ymax / DIVY) * DIVY + DIVY
        Ymax = Math.Min(100, Ymax)
        g.Xmax = Xmax
        g.Xmin = Xmin


        g.Ymax = Ymax
        ' Ymin stays 0, so the bars start at the axis.
        g.Ymin = Ymin

        If SetColors Then
            g.XaxisPen = New Pen(Color.Black)
            g.YaxisPen = New Pen(Color.Black)
            g.XaxisPen.Width = 1
            g.YaxisPen.Width = 1

            g.MajorGridPenX = New Pen(Color.Gray)
            g.MajorGridPenY = New Pen(Color.Gray)

            g.MinorGridPenX = New Pen(Color.LightGray)
            g.MinorGridPenY = New Pen(Color.LightGray)

            g.TickSizeX = 10
            g.TickSizeY = 10

            g.UseAutoScale = True
            g.UseAutoScaleX = True
            g.UseAutoScaleY = True
            g.UseMajorGridX = True
            g.UseMajorGridY = True
            g.UseMinorGridX = False
            g.UseMinorTickY = False

            g.MajorGridX = DIVX
            g.MajorGridY = DIVY
            g.MinorGridX = DIVX * 0.5
            g.MinorGridY = DIVY * 0.5
        End If

    End Sub

    Public Function Calculate_ConfidenceLevels(ByRef X11() As Double, ByVal NotUsedNumber#, ByRef MyConf As Double,
                                               ByRef UpperLimit1 As Double, ByRef LowerLimit1 As Double) As Boolean
        'Aim: Perform basic calculation to get confidence levels 

        '01st : Sort the variables

        'X11() Is the array of values
        'NotUsedNumber is the number of values that are not applied in X (for example failure on NDT)
        'MyConf is the confidence level (%)

        Dim I%
        Dim j%
        Dim I1% 'Counter when sorting 01
        Dim I2% 'Counter when sorting 02

        Dim NA% 'Number of known numbers
        Dim X() As Double

        NA = (X11.GetUpperBound(0))
        Calculate_ConfidenceLevels = False
        'Step 01: Check the share of values not used
        Dim SumP As Double

        SumP = (100 - MyConf) / 100


        Dim RealP#
        ' NA is the upper bound, so NA + 1 values are known. Example: 40 values and 3 unused give
        ' 3 / 43 = 0.07, which is above 0.05 for MyConf 95, so the function returns False and both
        ' limits stay unchanged.
        RealP = NotUsedNumber / (NotUsedNumber + NA + 1)

        If RealP > SumP Then

            Exit Function
        End If


        'Step 02: Sort the values
        ReDim X(NA)


        For I = 0 To NA
            X(I) = X11(I)

        Next
        ' This exchange sort works on the copy, so X11 keeps its order. Its cost grows with the
        ' square of the count.
        For I1 = 0 To NA - 1
            For I2 = I1 + 1 To NA
                If X(I1) > X(I2) Then
                    Mod_Math.SwapValues(X(I1), X(I2))
                End If
            Next
        Next


        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Get the value that can represent 95% or 90% probabilities
        'We know that PROB(x) < X() is x(say 95%) then
        'Whereas PROB(x') for the next value of x'(e.g. 95.3%) then
        'the X() of PROB(x')</x() is the answer to this question
        Dim SumP2 As Double

        'Upper Values
        For I = 0 To NA
            SumP2 = CType(I + 1 + NotUsedNumber, Double) / CType(NA + 1 + NotUsedNumber, Double) * 100
            If SumP2 >= MyConf Then
                UpperLimit1 = X(I)
                Exit For
            End If
        Next

        'Lower Values
        For I = NA To 0 Step -1
            ' With the same numbers no index reaches a share of 5% or less, so LowerLimit1 keeps
            ' the value it had on entry.
            SumP2 = CType(I + 1 + NotUsedNumber, Double) / CType(NA + 1 + NotUsedNumber, Double) * 100
            If SumP2 <= (100 - MyConf) Then
                LowerLimit1 = X(I)
                Exit For
            End If
        Next


        Calculate_ConfidenceLevels = True

    End Function
    Public Function GetLogNormal(ByRef meanLog As Double, ByRef stdLog As Double, useLimits As Boolean, limitDown As Double, limitUp As Double) As Double
        Dim NormalSample As Double
        Dim LogNormal01 As Double
        ' meanLog and stdLog describe the normal variable before exponentiation; the limits apply
        ' to the exponentiated value.
        NormalSample = GetGausse(meanLog, stdLog, False, 0, 0)

        LogNormal01 = Math.Exp(NormalSample)
        If useLimits Then
            LogNormal01 = Math.Max(LogNormal01, limitDown)
            LogNormal01 = Math.Min(LogNormal01, limitUp)
        End If

        GetLogNormal = LogNormal01
    End Function

    ' Convert actual mean and standard deviation to the parameters for the log-normal distribution
    Public Function GetLogNormalFromMeanStd(ByRef actualMean As Double, ByRef actualStd As Double, useLimits As Boolean, limitDown As Double, limitUp As Double) As Double
        Dim actualStdSquared As Double
        Dim actualMeanSquared As Double
        Dim meanLog As Double
        Dim stdLog As Double
        actualStdSquared = actualStd * actualStd
        actualMeanSquared = actualMean * actualMean
        ' These are the parameters of the underlying normal. Example: mean 10 and std 5 give
        ' stdLog = Sqrt(Ln 1.25) = 0.472 and meanLog = Ln(100 / Sqrt 125) = 2.191, and Exp(2.191 +
        ' 0.472² / 2) = 10. actualMean must not be 0.
        meanLog = Math.Log(actualMeanSquared / Math.Sqrt(actualStdSquared + actualMeanSquared))
        stdLog = Math.Sqrt(Math.Log(1.0 + actualStdSquared / actualMeanSquared))

        GetLogNormalFromMeanStd = GetLogNormal(meanLog, stdLog, useLimits, limitDown, limitUp)
    End Function

    ' Calculate the CDF of the lognormal distribution at x
    Public Function LogNormalCDF(ByRef x As Double, ByRef meanLog As Double, ByRef stdLog As Double) As Double
        Dim normalisedVar As Double

        If x <= 0 Then
            LogNormalCDF = 0
        Else
            normalisedVar = (Math.Log(x) - meanLog) / stdLog
            ' This integrates the standard normal from -6 to the standardized value, with the
            ' upper limit passed first. The mass below -6 standard deviations is about 1e-9.
            ' stdLog must be positive.
            LogNormalCDF = NORMAL_Integrate(normalisedVar, -6, 0, 1, 100)
        End If
    End Function

    Public Function GetBeta(ByRef alpha As Double, ByRef beta As Double) As Double
        ' Simulate by using a Gamma distribution
        Dim gammaAlpha As Double
        Dim gammaBeta As Double
        gammaAlpha = GetGamma(alpha, 1)
        gammaBeta = GetGamma(beta, 1)

        ' X / (X + Y), with unit-scale gamma X and Y of shapes alpha and beta, is Beta(alpha,
        ' beta) distributed in 0 to 1.
        GetBeta = gammaAlpha / (gammaAlpha + gammaBeta)
    End Function
    Public Function GetBetaScaled(ByRef alpha As Double, ByRef beta As Double, ByRef minVal As Double, ByRef maxVal As Double, useLimits As Boolean, limitDown As Double, limitUp As Double) As Double
        Dim betaVar As Double
        betaVar = GetBeta(alpha, beta)
        ' The 0–1 sample is mapped linearly onto minVal to maxVal before any clamping.
        GetBetaScaled = minVal + betaVar * (maxVal - minVal)
        If useLimits Then
            GetBetaScaled = Math.Max(GetBetaScaled, limitDown)
            GetBetaScaled = Math.Min(GetBetaScaled, limitUp)
        End If
    End Function

    ' Simulate the gamma distribution
    Private Function GetGamma(ByRef shape As Double, ByRef scale As Double) As Double
        Dim d As Double
        Dim c As Double
        Dim x As Double
        Dim v As Double
        Dim u As Double
        Dim shapeCorrected As Double

        If shape < 1 Then
            shapeCorrected = shape + 1
            ' A shape below 1 is raised by one and the sample is multiplied by U^(1/shape), which
            ' keeps the Gamma(shape) law. shape must be above 0.
            GetGamma = GetGamma(shapeCorrected, scale) * Math.Pow(Rnd(), 1 / shape)
        Else
            ' Gamma sampling uses a squeeze test and a log acceptance test with d = shape - 1/3
            ' and c = 1 / Sqrt(9d). Example: shape 2 gives d = 1.667 and c = 0.258.
            d = shape - 1 / 3.0#
            c = 1 / Math.Sqrt(9.0# * d)
            Do
                Do
                    x = GetGausse(0, 1, False, 0, 0)
                    ' v is cubed and its log is taken below, so it must be positive.
                    v = 1 + c * x
                Loop While v <= 0
                v = v * v * v
                u = Rnd()
                ' This cheap squeeze test accepts most draws without a logarithm.
                If u < 1 - 0.0331 * x * x * x * x Then
                    GetGamma = d * v * scale
                    Exit Function 'accept
                End If
                If Math.Log(u) < 0.5 * x * x + d * (1 - v + Math.Log(v)) Then
                    GetGamma = d * v * scale
                    Exit Function 'accept
                End If
            Loop
        End If
    End Function

    ' Calculate the CDF of the beta distribution with shape parameters alpha and beta at x
    Public Function BetaCDF(ByRef x As Double, ByRef alpha As Double, ByRef beta As Double) As Double
        If x <= 0 Then
            BetaCDF = 0
        ElseIf x >= 1 Then
            BetaCDF = 1
        Else
            BetaCDF = IncompleteBeta(x, alpha, beta)
        End If
    End Function

    Private Function IncompleteBeta(ByRef x As Double, ByRef a As Double, ByRef b As Double) As Double
        Dim bt As Double
        If x = 0 Then
            IncompleteBeta = 0
        ElseIf x = 1 Then
            IncompleteBeta = 1
        Else
            ' The prefactor x^a (1-x)^b / B(a, b) is formed in logs so that large a or b do not
            ' overflow.
            bt = Math.Exp(LogGamma(a + b) - LogGamma(a) - LogGamma(b) +
               a * Math.Log(x) + b * Math.Log(1 - x))
            ' The fraction converges quickly for x below (a + 1) / (a + b + 2). Above that point
            ' the symmetry I_x(a, b) = 1 - I_(1-x)(b, a) is used.
            If x < (a + 1) / (a + b + 2) Then
                IncompleteBeta = bt * BetaContinuedFraction(x, a, b) / a
                Exit Function
            End If
            IncompleteBeta = 1 - bt * BetaContinuedFraction(1 - x, b, a) / b
        End If
    End Function

    Private Function BetaContinuedFraction(ByRef x As Double, ByRef a As Double, ByRef b As Double) As Double
        Dim MAXIT As Integer = 100
        Dim EPS As Double = 0.0000001
        Dim am As Double = 1.0#
        Dim bm As Double = 1.0#
        Dim az As Double = 1.0#
        Dim qab As Double = a + b
        Dim qap As Double = a + 1.0#
        Dim qam As Double = a - 1.0#
        Dim bz As Double = 1.0# - qab * x / qap

        For m As Integer = 1 To MAXIT
            Dim em As Double = m
            Dim tem As Double = em + em
            Dim d As Double = em * (b - m) * x / ((qam + tem) * (a + tem))
            Dim ap As Double = az + d * am
            Dim bp As Double = bz + d * bm
            d = -(a + em) * (qab + em) * x / ((a + tem) * (qap + tem))
            Dim app As Double = ap + d * az
            Dim bpp As Double = bp + d * bz
            Dim aold As Double = az
            am = ap / bpp
            bm = bp / bpp
            az = app / bpp
            bz = 1.0#
            ' The loop stops on a relative change below EPS. After MAXIT iterations the last
            ' estimate is returned without any signal.
            If Math.Abs(az - aold) < EPS * Math.Abs(az) Then Return az
        Next

        Return az
    End Function

    Private Function LogGamma(ByRef x As Double) As Double
        If x < 1 Then
            ' x is shifted up using Gamma(x + 1) = x Gamma(x), because the series is accurate only
            ' for larger x.
            LogGamma = LogGamma(x + 1) - Math.Log(x)
        Else
            ' Stirling series with one correction term. At x = 1 the first omitted term is 1/360,
            ' and accuracy improves as x grows.
            LogGamma = (x - 0.5) * Math.Log(x) - x + 0.5 * Math.Log(2 * Math.PI) + 1 / (12 * x)
        End If
    End Function

End Module
End Namespace
