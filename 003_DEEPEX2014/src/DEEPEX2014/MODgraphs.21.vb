Imports System.Collections.Generic
Imports System
Imports System.Drawing
Imports System.Media
Imports System.Windows.Forms
Imports GMap.NET
Imports OpenTK.Graphics.OpenGL

Namespace DEEPEX2014
Partial Module MODgraphs

#Region "GRAPHS"

    Public Structure DataSeriesSettings
        Dim Title As String
        Dim ShortTitle As String
        Dim MyPen As Pen
        Dim AutoLine As Boolean     'Change pen width bigger as graph is drawn

        Dim UseLine As Boolean
        Dim MarkStyle As Integer
        Dim MarkSize As Integer
        Dim ForeColor As Color
        Dim BackColor As Color
        Dim UseBackColor As Boolean

        Dim nData As Integer
        Dim ShowXvalues As Boolean
        Dim ShowYvalues As Boolean

        Dim FillSeries As Boolean
        Dim MyFillBrush As SolidBrush

        Dim CustomType As Integer
        Dim ShowArrows As Boolean
        Dim ArrowsPointOut As Boolean
        Dim MyFont As System.Drawing.Font   'Font of the series' labels

    End Structure

    Public Structure GraphSetting
        Dim Xmax As Double
        Dim Xmin As Double
        Dim Ymax As Double
        Dim Ymin As Double

        Dim XaxisPen As Pen
        Dim YaxisPen As Pen

        Dim CrossY_X As Double
        Dim CrossX_Y As Double

        Dim ReverseX As Boolean
        Dim ReverseY As Boolean

        Dim UseAutoScale As Boolean
        Dim UseAutoScaleX As Boolean
        Dim UseAutoScaleY As Boolean
        Dim SameScales As Boolean
        ''' <summary>
        ''' Pixels per X unit, or per decade of X on the log axis. DrawLogGraphAxesGR overwrites it
        ''' when UseAutoScaleX is set, and the box and arrow helpers read it, so the axes must be
        ''' drawn before them.
        ''' </summary>
        Dim ScaleX As Double
        ''' <summary>
        ''' Pixels per Y unit. With auto scale and ReverseY False it comes out negative, so larger Y
        ''' values sit higher on screen.
        ''' </summary>
        Dim ScaleY As Double

        Dim ShowX As Boolean
        Dim ShowY As Boolean

        Dim UseMajorTickX As Boolean
        Dim UseMinorTickX As Boolean
        Dim UseMajorTickY As Boolean
        Dim UseMinorTickY As Boolean

        Dim TickSizeX As Integer
        Dim TickSizeY As Integer
        Dim TickSizeXmin As Integer
        Dim TickSizeYmin As Integer

        Dim MajorGridX As Double     'number of intervals plotted
        Dim MinorGridX As Double
        Dim UseMinorGridX As Boolean
        Dim UseMajorGridX As Boolean
        ''' <summary>
        ''' DrawLogGraphAxesGR uses this as the step between labelled Y values in Y units, not as a
        ''' count. A zero or negative value draws no Y ticks, labels or grid.
        ''' </summary>
        Dim MajorGridY As Double
        Dim MinorGridY As Double
        Dim UseMinorGridY As Boolean
        Dim UseMajorGridY As Boolean
        Dim MinorGridPenX As Pen
        Dim MajorGridPenX As Pen
        Dim MinorGridPenY As Pen
        Dim MajorGridPenY As Pen

        Dim Xtitle As String
        Dim Ytitle As String
        Dim ShowLegend As Boolean
        Dim LegendLocate As Integer
        Dim LogScaleX As Boolean

        Dim CustomLocateZeroX As Boolean
        Dim CustomLocation As System.Drawing.Point

        Dim XAxisLocationBottom As Boolean

    End Structure
    ''' <summary>
    ''' Label for the optional second X axis: x is the position in X data units and val is the text
    ''' drawn there.
    ''' </summary>
    Structure XtextVal

        Dim x As Double
        Dim val As String
    End Structure
    ''' <summary>
    ''' Draws a log10 X axis and a linear Y axis from the pixel origin (Xo, Yo). Xmin and Xmax must
    ''' be positive and different. Log10 of zero or a negative value is -Infinity or NaN, and equal
    ''' limits divide by zero, so the pixel conversions fail. With auto scale the computed ScaleX
    ''' and ScaleY are written back into MyG.
    ''' </summary>
    Sub DrawLogGraphAxesGR(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByVal Xo As Double, ByVal Yo As Integer,
                           ByRef MyG As GraphSetting, ByRef MyFontTitle As Font, ByRef MyFont As Font, Optional ByRef secondXaxisVals As List(Of XtextVal) = Nothing)
        'first call must be on the graph box size not the picture box size

        'this will draw on the access with the assumption that the plotarea = picture box (only need to pass this so the access is determined right)
        Dim deltapixelsperunitXe As Double
        Dim deltapixelsperunitYe As Double

        If MyG.UseAutoScaleX = True Then
            ' The 40 px is the right margin. Example: MyWidth 600, Xo 60, Xmin 1, Xmax 1000 gives
            ' 500 px over 3 decades, about 166.7 px per decade.
            deltapixelsperunitXe = (MyWidth - Xo - 40) / (System.Math.Abs(Math.Log10(MyG.Xmax) - Math.Log10(MyG.Xmin)))
            MyG.ScaleX = deltapixelsperunitXe
        Else : deltapixelsperunitXe = MyG.ScaleX
        End If
        ' ReverseY keeps the scale positive, so Ymax sits at Yo and the axis grows downward.
        ' Otherwise the scale is negative, so Ymin sits at Yo and values grow upward. Example: Yo
        ' 450, Ymin 0, Ymax 100 gives -4 px per unit and Ymax at pixel 50, leaving a 50 px top
        ' margin.
        If MyG.UseAutoScaleY = True Then
            If MyG.ReverseY = True Then
                deltapixelsperunitYe = (MyHeight - Yo - 50) / (Math.Abs(MyG.Ymax - MyG.Ymin))
            Else : deltapixelsperunitYe = (0 - (Yo - 50)) / (Math.Abs(MyG.Ymax - MyG.Ymin))
            End If
            MyG.ScaleY = deltapixelsperunitYe
        Else : deltapixelsperunitYe = MyG.ScaleY
        End If
        Dim Bpen As Pen = MyG.XaxisPen  'black pen
        Dim BpenMj As Pen = MyG.MajorGridPenX   'graycolor
        Dim BpenMi As Pen = MyG.MinorGridPenX   'light gray

        Dim X1 As Integer
        Dim X2 As Integer
        Dim Y1 As Integer
        Dim Y2 As Integer
        Dim YM As Integer
        Dim XM As Integer
        Dim TX As String
        Dim TY As String
        Dim Tx1 As Double
        Dim Tx2 As Double
        Dim MyZeroY As Integer
        Dim MyBrush As SolidBrush
        Dim ExponentSize As Integer
        Dim Yodd As Integer
        Dim YSmalltick As Integer
        MyBrush = New SolidBrush(Color.Black)
        Try

        'X-AXIS

        Dim dxl As Double = Math.Log10(MyG.Xmax) - Math.Log10(MyG.Xmin)

        If MyG.ReverseX = False Then 'normal way

            X1 = CInt(Xo)
            Y1 = Yo
            X2 = CInt(X1 + System.Math.Abs(Math.Log10(MyG.Xmax) - Math.Log10(MyG.Xmin)) * deltapixelsperunitXe)
            Y2 = Yo
            ' Far end of the Y axis, above Yo when ScaleY is negative. X grid lines run from the
            ' axis to this row.
            YM = CInt(Yo + System.Math.Abs(MyG.Ymax - MyG.Ymin) * deltapixelsperunitYe)
            ' XM keeps the right end of the axis because X2 is reused below for each tick
            ' position.
            XM = CInt(X1 + System.Math.Abs(Math.Log10(MyG.Xmax) - Math.Log10(MyG.Xmin)) * deltapixelsperunitXe)
            'draw the line----------------------------------------------------------------------------------------------
            g.DrawLine(Bpen, X1, Y1, X2, Y2)
            'draw title--------------------------------------------------------------------------------------------
            If MyG.ReverseY = False Then
                If MyG.XAxisLocationBottom = True Then
                    ' Centres the title by assuming about 6 px per character. Example: a
                    ' 20-character title starts 60 px left of the axis midpoint.
                    g.DrawString(MyG.Xtitle, MyFontTitle, MyBrush, CSng((X1 + X2) / 2.0 - MyG.Xtitle.Length * 3), CSng(Y1 + 20))
                Else : g.DrawString(MyG.Xtitle, MyFontTitle, MyBrush, CSng((X1 + X2) / 2.0 - MyG.Xtitle.Length * 3), CSng(Y1 + 20))
                End If
            Else
                If MyG.XAxisLocationBottom = True Then
                    g.DrawString(MyG.Xtitle, MyFontTitle, MyBrush, CSng((X1 + X2) / 2.0 - MyG.Xtitle.Length * 3), CSng(YM + 20))
                Else : g.DrawString(MyG.Xtitle, MyFontTitle, MyBrush, CSng((X1 + X2) / 2.0 - MyG.Xtitle.Length * 3), CSng(Y1 - 40))
                End If

            End If
            Tx1 = MyG.Xmin     'gets the values on the axis
            X2 = CInt(Xo)   'gets the location on screen in pixels

            'using the text height of the axis to determine the extent of the tick mark---------------------------------
            If MyG.ReverseY = True Then
                ' Y2 is the end of a major X tick and YSmalltick the end of a minor one, which
                ' is TickSizeXmin long in every case.
                If MyG.XAxisLocationBottom = True Then
                    Y2 = YM - MyG.TickSizeX
                    YSmalltick = YM - MyG.TickSizeXmin
                Else
                    Y2 = Yo + MyG.TickSizeX
                    YSmalltick = Yo + MyG.TickSizeXmin
                End If
            Else
                Y2 = Yo - MyG.TickSizeX
                YSmalltick = Yo - MyG.TickSizeXmin
            End If
            'when logscale is true
            Dim tmax As Double = Math.Log10(MyG.Xmin)   'shorter variables names for the max and min to do the axis ticks and values 
            Dim tmin As Double = Math.Log10(MyG.Xmax)
            ' Steps one decade at a time from Xmin, so major ticks fall at Xmin times powers of
            ' ten, and land on round powers only when Xmin is a power of ten. Example: Xmin 2,
            ' Xmax 2000 gives t from 0.301 to 3.301 and labels 2, 20, 200, 2000.
            For t = tmax To tmin 'cycles through the count of the series

                X2 = CInt(Xo + (t - Math.Log10(MyG.Xmin)) * deltapixelsperunitXe)
                If MyG.UseMajorTickX = True Then g.DrawLine(Bpen, X2, Y1, X2, Y2)  'gets Y1 from the flip for ReverseY and the unflipped version is applied to both ticks and grids

                'draws the grid lines if applicable-----------------------------------------------------------------------
                If MyG.UseMajorGridX = True Then g.DrawLine(BpenMj, X2, Y1, X2, YM)

                Tx2 = System.Math.Pow(10, t)
                'print and draw the ticks every 1
                If MyG.UseMajorTickX = True Or MyG.UseMajorGridX = True Then
                    TX = CStr(Tx2)
                    If MyG.ReverseY = True Then
                        If MyG.XAxisLocationBottom = True Then
                            g.DrawString(TX, MyFont, MyBrush, CSng(X2 - 5), CSng(YM + 5)) 'shows text on the bottom
                        Else : g.DrawString(TX, MyFont, MyBrush, CSng(X2 - 5), CSng(Y1 - 20)) 'shows numbers on the top
                        End If

                    Else : g.DrawString(TX, MyFont, MyBrush, CSng(X2 - 5), CSng(Y1 + 10))
                    End If

                    'this is drawn for the major gridlines or major ticks
                    If MyG.UseMajorTickX = True Then g.DrawLine(Bpen, X2, Y1, X2, Y2)  'gets Y1 from the flip for ReverseY and the unflipped version is applied to both ticks and grids
                    If MyG.UseMajorGridX = True And Tx2 < MyG.Xmax Then
                        If Tx2 <= MyG.Xmax Then g.DrawLine(BpenMi, X2, Y1, X2, YM)
                    End If
                End If

                'minor grid lines
                If MyG.UseMinorTickX = True And Tx2 < MyG.Xmax Then
                    Dim tt As Double = t + 1
                    Dim tint As Double = System.Math.Pow(10, tt)
                    Dim TXMin As Double = Tx2
                    ' Minor marks fall at 2 to 9 times the decade start. Example: Tx2 10, tint 100
                    ' gives sX 20, 30 ... 90. The sX <= Xmax check clips the last partial decade.
                    For sX = Tx2 + TXMin To tint - TXMin Step TXMin
                        X2 = CInt(Xo + (Math.Log10(sX) - Math.Log10(MyG.Xmin)) * deltapixelsperunitXe)
                        If sX <= MyG.Xmax Then g.DrawLine(Bpen, X2, Y1, X2, YSmalltick)
                    Next
                End If

                If MyG.UseMinorGridX = True And Tx2 < MyG.Xmax Then
                    Dim tt As Double = t + 1
                    Dim tint As Double = System.Math.Pow(10, tt)    'go to higher power
                    Dim TXstep As Double = Tx2     'draw line at the max power Tx2 
                    For sX = Tx2 + TXstep To tint - TXstep Step TXstep 'draw minor gridlines
                        X2 = CInt(Xo + (Math.Log10(sX) - Math.Log10(MyG.Xmin)) * deltapixelsperunitXe)    'change to log
                        If sX <= MyG.Xmax Then g.DrawLine(BpenMi, X2, Y1, X2, YM)
                    Next

                End If

            Next

            'for the second x axis draw it here------------------------------------------
            If secondXaxisVals IsNot Nothing Then
                If secondXaxisVals.Count > 0 Then
                    ' By default the second axis goes just past YM. XAxisLocationBottom moves it
                    ' above Y1, with its ticks and labels toward smaller pixel rows.
                    Dim y0 As Integer = YM + 10
                    Dim yS As Integer = YM
                    Dim yE As Integer = YM + 5

                    If MyG.XAxisLocationBottom = True Then
                        y0 = Y1 - 20
                        yS = Y1
                        yE = Y1 - 5
                    End If

                    For Each vt In secondXaxisVals
                        ' Values outside Xmin..Xmax are skipped, which also keeps Log10 away from
                        ' zero and negative x when Xmin is positive.
                        If vt.x >= MyG.Xmin And vt.x <= MyG.Xmax Then
                            X2 = CInt(Xo + (Math.Log10(vt.x) - Math.Log10(MyG.Xmin)) * deltapixelsperunitXe)
                            g.DrawLine(BpenMi, X2, yS, X2, yE)
                            ' Shifts left by half the text width so the label is centred on its
                            ' tick.
                            X2 = CInt(X2 - g.MeasureString(vt.val, MyFontSmall).Width / 2)
                            g.DrawString(vt.val, MyFontSmall, Brushes.Black, CSng(X2), CSng(y0))
                        End If
                    Next
                End If
            End If

        Else 'reverse X look so if XMIN and XMax are 10 and 1000 --- Xmaxis = 1000 (left)  XMinaxis = 10 (right)

            deltapixelsperunitXe *= 1.0
            X1 = CInt(Xo)
            Y1 = Yo
            X2 = CInt(X1 + System.Math.Abs(Math.Log10(MyG.Xmax) - Math.Log10(MyG.Xmin)) * deltapixelsperunitXe)
            Y2 = Yo
            YM = CInt(Yo + System.Math.Abs(MyG.Ymax - MyG.Ymin) * deltapixelsperunitYe)
            XM = CInt(X1 + System.Math.Abs(Math.Log10(MyG.Xmax) - Math.Log10(MyG.Xmin)) * deltapixelsperunitXe)
            'draw the line----------------------------------------------------------------------------------------------
            g.DrawLine(Bpen, X1, Y1, X2, Y2)
            'draw title--------------------------------------------------------------------------------------------
            If MyG.ReverseY = False Then
                If MyG.XAxisLocationBottom = True Then
                    g.DrawString(MyG.Xtitle, MyFontTitle, MyBrush, CSng((X1 + X2) / 2.0 - MyG.Xtitle.Length * 3), CSng(Y1 + 20))
                Else : g.DrawString(MyG.Xtitle, MyFontTitle, MyBrush, CSng((X1 + X2) / 2.0 - MyG.Xtitle.Length * 3), CSng(Y1 + 20))
                End If
            Else
                If MyG.XAxisLocationBottom = True Then
                    g.DrawString(MyG.Xtitle, MyFontTitle, MyBrush, CSng((X1 + X2) / 2.0 - MyG.Xtitle.Length * 3), CSng(YM + 20))
                Else : g.DrawString(MyG.Xtitle, MyFontTitle, MyBrush, CSng((X1 + X2) / 2.0 - MyG.Xtitle.Length * 3), CSng(Y1 - 40))
                End If

            End If
            Tx1 = MyG.Xmin     'gets the values on the axis
            X2 = CInt(Xo)   'gets the location on screen in pixels

            'using the text height of the axis to determine the extent of the tick mark---------------------------------
            If MyG.ReverseY = True Then
                If MyG.XAxisLocationBottom = True Then
                    Y2 = YM - MyG.TickSizeX
                    YSmalltick = YM - MyG.TickSizeXmin
                Else
                    Y2 = Yo + MyG.TickSizeX
                    YSmalltick = Yo + MyG.TickSizeXmin
                End If
            Else
                Y2 = Yo - MyG.TickSizeX
                YSmalltick = Yo - MyG.TickSizeXmin
            End If
            'when logscale is true
            Dim tmax As Double = Math.Log10(MyG.Xmax)   'shorter variables names for the max and min to do the axis ticks and values 
            Dim tmin As Double = Math.Log10(MyG.Xmin)

            ' Walks down from the Xmax decade and places each tick by its distance below Xmax, so
            ' Xmax sits at Xo. Example: Xmin 10, Xmax 1000 puts 1000 at Xo, 100 one ScaleX to the
            ' right and 10 two ScaleX to the right.
            For t = tmax To tmin Step -1 'cycles through the count of the series     

                X2 = CInt(Xo + (Math.Log10(MyG.Xmax) - t) * deltapixelsperunitXe)
                If MyG.UseMajorTickX = True Then g.DrawLine(Bpen, X2, Y1, X2, Y2)  'gets Y1 from the flip for ReverseY and the unflipped version is applied to both ticks and grids

                'draws the grid lines if applicable-----------------------------------------------------------------------
                If MyG.UseMajorGridX = True Then
                    g.DrawLine(BpenMj, X2, Y1, X2, YM)
                End If

                Tx2 = System.Math.Pow(10, t)
                'print and draw the ticks every 1
                If MyG.UseMajorTickX = True Or MyG.UseMajorGridX = True Then
                    TX = CStr(Tx2)
                    If MyG.ReverseY = True Then
                        If MyG.XAxisLocationBottom = True Then
                            g.DrawString(TX, MyFont, MyBrush, CSng(X2 - 5), CSng(YM + 5)) 'shows text on the bottom
                        Else : g.DrawString(TX, MyFont, MyBrush, CSng(X2 - 5), CSng(Y1 - 20)) 'shows numbers on the top
                        End If

                    Else : g.DrawString(TX, MyFont, MyBrush, CSng(X2 - 5), CSng(Y1 + 10))
                    End If

                    'this is drawn for the major gridlines or major ticks
                    If MyG.UseMajorTickX = True Then g.DrawLine(Bpen, X2, Y1, X2, Y2)  'gets Y1 from the flip for ReverseY and the unflipped version is applied to both ticks and grids
                    If MyG.UseMajorGridX = True And Tx2 < MyG.Xmax Then
                        If Tx2 <= MyG.Xmax Then g.DrawLine(BpenMi, X2, Y1, X2, YM)
                    End If
                End If

                'minor grid lines
                If MyG.UseMinorTickX = True And Tx2 > MyG.Xmin Then
                    Dim tt As Double = t - 1
                    Dim tint As Double = System.Math.Pow(10, tt)
                    Dim TXMin As Double = tint
                    For sX = tint + TXMin To Tx2 - TXMin Step TXMin
                        X2 = CInt(Xo + (Math.Log10(MyG.Xmax) - Math.Log10(sX)) * deltapixelsperunitXe)
                        If sX >= MyG.Xmin Then g.DrawLine(Bpen, X2, Y1, X2, YSmalltick)
                    Next
                End If

                If MyG.UseMinorGridX = True And Tx2 < MyG.Xmax Then
                    Dim tt As Double = t + 1
                    Dim tint As Double = System.Math.Pow(10, tt)    'go to higher power
                    Dim TXstep As Double = Tx2     'draw line at the max power Tx2 
                    For sX = Tx2 + TXstep To tint - TXstep Step TXstep 'draw minor gridlines
                        X2 = CInt(Xo + (Math.Log10(MyG.Xmax) - Math.Log10(sX)) * deltapixelsperunitXe)    'change to log
                        If sX <= MyG.Xmax Then g.DrawLine(BpenMi, X2, Y1, X2, YM)
                    Next

                End If

            Next

            'for the second x axis draw it here------------------------------------------
            If secondXaxisVals IsNot Nothing Then
                If secondXaxisVals.Count > 0 Then
                    Dim y0 As Integer = YM + 10
                    Dim yS As Integer = YM
                    Dim yE As Integer = YM + 5

                    If MyG.XAxisLocationBottom = True Then
                        y0 = Y1 - 20
                        yS = Y1
                        yE = Y1 - 5
                    End If

                    For Each vt In secondXaxisVals
                        If vt.x >= MyG.Xmin And vt.x <= MyG.Xmax Then
                            ' Mirrored mapping to match the reversed axis: distance below Xmax,
                            ' not above Xmin.
                            X2 = CInt(Xo + (Math.Log10(MyG.Xmax) - Math.Log10(vt.x)) * deltapixelsperunitXe)
                            g.DrawLine(BpenMi, X2, yS, X2, yE)
                            X2 = CInt(X2 - g.MeasureString(vt.val, MyFontSmall).Width / 2)
                            g.DrawString(vt.val, MyFontSmall, Brushes.Black, CSng(X2), CSng(y0))
                        End If
                    Next
                End If
            End If

        End If
        '----------------------------------------------------------------------------------------------------------------
        '-------------------------------------------------------------------------------------------------------
        'Y-AXIS
        '------------------------------------------------------------------------------------------------------------------
        Bpen = MyG.YaxisPen  'black pen
        BpenMj = MyG.MajorGridPenY   'graycolor
        BpenMi = MyG.MinorGridPenY   'light gray

        If MyG.ReverseY = True Then
            X1 = CInt(Xo)
            Y1 = Yo
            X2 = CInt(Xo)
            Y2 = CInt(Y1 + System.Math.Abs(MyG.Ymax - MyG.Ymin) * deltapixelsperunitYe)
            g.DrawLine(Bpen, X1, Y1, X2, Y2) 'draws the y-axis

            'draws the grid lines if applicable-----------------------------------------------------------------------
            Yodd = CInt(Xo + System.Math.Abs(Math.Log10(MyG.Xmax) - Math.Log10(MyG.Xmin)) * deltapixelsperunitXe) 'this is the ending point for the Y grid lines
            If MyG.UseMajorGridY = True Then g.DrawLine(Bpen, Yodd, Y1, Yodd, Y2)

            'outside the mode gets a little tricker using rotate string
            TY = MyG.Ytitle
            Dim TYWidth As Integer = g.MeasureString(TY, MyFontTitle).Width
            RotateStringCentered(g, TY, -90, X1 - 30, CInt((Y1 + Y2) / 2), MyFontTitle, False)

            Tx1 = MyG.Ymax
            MyZeroY = Yo
            X2 = CInt(Xo + MyG.TickSizeY)
            Yodd = CInt(Xo + MyG.TickSizeYmin)

            For t = MyG.Ymax To MyG.Ymin Step -MyG.MajorGridY


                ' Ymax sits at Y1 and smaller values move down. Example: Ymax 100, ScaleY 4, t 75
                ' gives Y1 + 100.
                Y2 = CInt(Y1 + (MyG.Ymax - t) * deltapixelsperunitYe)
                'major tick
                If MyG.UseMajorTickY = True Then g.DrawLine(Bpen, X1, Y2, X2, Y2)
                'major grid
                If MyG.UseMajorGridY = True Then g.DrawLine(BpenMj, X1, Y2, XM, Y2)
                'shows the numbers on the axis
                If MyG.UseMajorTickY = True Or MyG.UseMajorGridY = True Then
                    TY = CStr(Math.Round(t, 2))
                    ' Rough label width at 7 px per character plus 7, with a minimum of 10, so the
                    ' text ends just left of the axis. Example: "12.5" is drawn 35 px left of X1.
                    ExponentSize = TY.Length * 7 + 7  'include 7 for the E in exp notation
                    ExponentSize = System.Math.Max(ExponentSize, 10)
                    g.DrawString(TY, MyFont, MyBrush, CSng(X1 - ExponentSize), CSng(Y2 - 7))
                End If

                'minor ticks
                If MyG.UseMinorTickY = True And t > MyG.Ymin Then
                    ' Minor values lie strictly between this major value and the next lower one.
                    ' Example: t 50, major 10, minor 2 gives 48, 46, 44, 42. The t > Ymin test
                    ' skips the bottom major, which has nothing below it.
                    For s = t - MyG.MinorGridY To t - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY

                        Y2 = CInt(Y1 + (MyG.Ymax - s) * deltapixelsperunitYe)
                        If s >= MyG.Ymin Then g.DrawLine(Bpen, X1, Y2, Yodd, Y2)

                    Next
                End If

                'minor grid
                If MyG.UseMinorGridY = True And t > MyG.Ymin Then
                    For s = t - MyG.MinorGridY To t - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY

                        Y2 = CInt(Y1 + (MyG.Ymax - s) * deltapixelsperunitYe)
                        If s >= MyG.Ymin Then g.DrawLine(BpenMi, X1, Y2, XM, Y2)

                    Next
                End If

            Next
        End If

        If MyG.ReverseY = False Then
            X1 = CInt(Xo)
            Y1 = Yo
            X2 = CInt(Xo)
            Y2 = CInt(Y1 + System.Math.Abs(MyG.Ymax - MyG.Ymin) * deltapixelsperunitYe)
            g.DrawLine(Bpen, X1, Y1, X2, Y2) 'draws the y-axis

            'draws the grid lines if applicable-----------------------------------------------------------------------
            Yodd = CInt(Xo + System.Math.Abs(Math.Log10(MyG.Xmax) - Math.Log10(MyG.Xmin)) * deltapixelsperunitXe) 'this is the ending point for the Y grid lines
            If MyG.UseMajorGridY = True Then g.DrawLine(Bpen, Yodd, Y1, Yodd, Y2)

            'outside the mode gets a little tricker using rotate string
            TY = MyG.Ytitle
            DrawRotatedText(g, TY, Math.PI / 2, X1 - 30, CInt((Y1 + Y2) / 2), MyFontTitle, MyBrush)

            Tx1 = MyG.Ymax
            MyZeroY = Yo
            X2 = CInt(Xo + MyG.TickSizeY)
            ' Yodd is reused here as the x end of the short minor Y ticks.
            Yodd = CInt(Xo + MyG.TickSizeYmin)

            For t = MyG.Ymax To MyG.Ymin Step -MyG.MajorGridY


                ' Under auto scale ScaleY is negative here, so Ymin sits at Y1 and larger t move
                ' up. Example: Ymin 0, ScaleY -4, t 75 gives Y1 - 300.
                Y2 = CInt(Y1 + (t - MyG.Ymin) * deltapixelsperunitYe)
                'major tick
                If MyG.UseMajorTickY = True Then g.DrawLine(Bpen, X1, Y2, X2, Y2)
                'major grid
                If MyG.UseMajorGridY = True Then g.DrawLine(BpenMj, X1, Y2, XM, Y2)
                'shows the numbers on the axis
                If MyG.UseMajorTickY = True Or MyG.UseMajorGridY = True Then
                    TY = CStr(Math.Round(t, 2))
                    ExponentSize = TY.Length * 7 + 7  'include 7 for the E in exp notation
                    ExponentSize = System.Math.Max(ExponentSize, 10)
                    g.DrawString(TY, MyFont, MyBrush, CSng(X1 - ExponentSize), CSng(Y2 - 7))
                End If

                'minor ticks
                If MyG.UseMinorTickY = True And t > MyG.Ymin Then
                    ' Same spacing as the reversed case: minor values lie strictly between this
                    ' major value and the next lower one.
                    For s = t - MyG.MinorGridY To t - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY

                        Y2 = CInt(Y1 + (s - MyG.Ymin) * deltapixelsperunitYe)
                        If s >= MyG.Ymin Then g.DrawLine(Bpen, X1, Y2, Yodd, Y2)

                    Next
                End If

                'minor grid
                If MyG.UseMinorGridY = True And t > MyG.Ymin Then
                    For s = t - MyG.MinorGridY To t - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY

                        Y2 = CInt(Y1 + (s - MyG.Ymin) * deltapixelsperunitYe)
                        If s >= MyG.Ymin Then g.DrawLine(BpenMi, X1, Y2, XM, Y2)

                    Next
                End If

            Next
        End If
        Finally
            MyBrush.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Draws a framed, centred label spanning data values x1 to x2 at pixel row y with height H,
    ''' using the ScaleX already set on MyG. The box starts at MyX1 and extends right by the pixel
    ''' distance, so x1 must map to the left edge: the smaller value normally, the larger one with
    ''' ReverseX.
    ''' </summary>
    Sub DrawRectBoxOnGraphScale(ByRef g As Graphics, ByRef temps As String, ByRef MyFont As Font, ByRef MyB As Brush, ByRef MyPen As Pen,
                        ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef y As Integer, ByRef x1 As Double, ByRef x2 As Double, ByRef H As Integer)
        'for the y1 2 values of the x axis but either the shorter value 'finds the zero point and displays the legend from there over to the number for the width
        Dim MyX1 As Integer
        Dim MyX2 As Integer
        If MyG.LogScaleX Then
            If MyG.ReverseX = False Then
                MyX1 = CInt(Xo + (Math.Log10(x1) - Math.Log10(MyG.Xmin)) * MyG.ScaleX)
                MyX2 = CInt(Xo + (Math.Log10(x2) - Math.Log10(MyG.Xmin)) * MyG.ScaleX)
            Else
                MyX1 = CInt(Xo + (Math.Log10(MyG.Xmax) - Math.Log10(x1)) * MyG.ScaleX)
                MyX2 = CInt(Xo + (Math.Log10(MyG.Xmax) - Math.Log10(x2)) * MyG.ScaleX)
            End If
        Else
            If MyG.ReverseX = False Then
                MyX1 = CInt(Xo + (x1 - MyG.Xmin) * MyG.ScaleX)
                MyX2 = CInt(Xo + (x2 - MyG.Xmin) * MyG.ScaleX)
            Else
                MyX1 = CInt(Xo + (MyG.Xmax - x1) * MyG.ScaleX)
                MyX2 = CInt(Xo + (MyG.Xmax - x2) * MyG.ScaleX)
            End If

        End If

        Dim MyRectangleF As New RectangleF
        MyRectangleF = Nothing
        ' The text area is inset one pixel on each side so the text sits inside the outline drawn
        ' below.
        MyRectangleF.X = MyX1 + 1
        MyRectangleF.Y = y + 1
        MyRectangleF.Width = System.Math.Abs((MyX2 - MyX1)) - 2
        MyRectangleF.Height = H - 2
        Dim MyStringFormat As New StringFormat()
        MyStringFormat.Alignment = StringAlignment.Center
        MyStringFormat.LineAlignment = StringAlignment.Center

        g.DrawString(temps, MyFont, MyB, MyRectangleF, MyStringFormat)
        MyStringFormat.Dispose()
        Dim myrect As New Rectangle()
        myrect.X = MyX1
        myrect.Y = y
        myrect.Width = System.Math.Abs((MyX2 - MyX1))
        myrect.Height = H
        g.DrawRectangle(MyPen, myrect)


    End Sub
    ''' <summary>
    ''' Same mapping as DrawRectBoxOnGraphScale. The dimension is drawn horizontally at row y
    ''' between the two mapped points.
    ''' </summary>
    Sub DrawXaxisArrowsOnGraphScale(ByRef g As Graphics, ByRef temps As String, ByRef MyFont As Font, ByRef MyB As Brush, ByRef MyPen As Pen,
                        ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef y As Integer, ByRef x1 As Double, ByRef x2 As Double, ByRef H As Integer)
        'for the y1 2 values of the x axis but either the shorter value 'finds the zero point and displays the legend from there over to the number for the width
        Dim MyX1 As Integer
        Dim MyX2 As Integer
        If MyG.LogScaleX Then
            If MyG.ReverseX = False Then
                MyX1 = CInt(Xo + (Math.Log10(x1) - Math.Log10(MyG.Xmin)) * MyG.ScaleX)
                MyX2 = CInt(Xo + (Math.Log10(x2) - Math.Log10(MyG.Xmin)) * MyG.ScaleX)
            Else
                MyX1 = CInt(Xo + (Math.Log10(MyG.Xmax) - Math.Log10(x1)) * MyG.ScaleX)
                MyX2 = CInt(Xo + (Math.Log10(MyG.Xmax) - Math.Log10(x2)) * MyG.ScaleX)
            End If
        Else
            If MyG.ReverseX = False Then
                MyX1 = CInt(Xo + (x1 - MyG.Xmin) * MyG.ScaleX)
                MyX2 = CInt(Xo + (x2 - MyG.Xmin) * MyG.ScaleX)
            Else
                MyX1 = CInt(Xo + (MyG.Xmax - x1) * MyG.ScaleX)
                MyX2 = CInt(Xo + (MyG.Xmax - x2) * MyG.ScaleX)
            End If

        End If
        DrawDimension(g, MyX1, y, MyX2, y, 10, 0, temps, Color.Black, MyFont)


    End Sub
    ''' <summary>
    ''' Works in plain pixels, not graph units. The text is black, centred and inset 2 px top and
    ''' bottom, and the frame is always black.
    ''' </summary>
    Sub DrawRectTextBox(ByRef g As Graphics, ByRef temps As String, ByRef MyFont As Font, ByRef MyB As Brush, ByRef MyPen As Pen,
                        ByRef MyG As GraphSetting, ByRef x As Integer, ByRef y As Integer, ByRef Width As Integer, ByRef height As Integer)
        'for the y1 2 values of the x axis but either the shorter value 'finds the zero point and displays the legend from there over to the number for the width

        Dim MyRectangleF As New RectangleF
        MyRectangleF = Nothing
        MyRectangleF.Width = Width
        MyRectangleF.X = x
        MyRectangleF.Y = y + 2
        MyRectangleF.Height = height - 4
        Dim MyStringFormat As New StringFormat()
        MyStringFormat.Alignment = StringAlignment.Center
        MyStringFormat.LineAlignment = StringAlignment.Center

        g.DrawString(temps, MyFont, Brushes.Black, MyRectangleF, MyStringFormat)
        MyStringFormat.Dispose()
        Dim myrect As New Rectangle()
        myrect.X = x
        myrect.Width = Width
        myrect.Height = height
        myrect.Y = y
        g.DrawRectangle(Pens.Black, myrect)


    End Sub
    ''' <summary>
    ''' Overload that takes the caller's StringFormat. Passing Nothing for temps still draws the
    ''' frame.
    ''' </summary>
    Sub DrawRectTextBox(ByRef g As Graphics, ByRef temps As String, ByRef MyFont As Font, ByRef MyB As Brush, ByRef MyPen As Pen,
                        ByRef sf As StringFormat, ByRef x As Integer, ByRef y As Integer, ByRef Width As Integer, ByRef height As Integer)
        'for the y1 2 values of the x axis but either the shorter value 'finds the zero point and displays the legend from there over to the number for the width

        Dim MyRectangleF As New RectangleF
        MyRectangleF = Nothing
        MyRectangleF.Width = Width
        MyRectangleF.X = x
        MyRectangleF.Y = y + 2
        MyRectangleF.Height = height - 4

        If temps IsNot Nothing Then g.DrawString(temps, MyFont, Brushes.Black, MyRectangleF, sf)
        Dim myrect As New Rectangle()
        myrect.X = x
        myrect.Width = Width
        myrect.Height = height
        myrect.Y = y
        g.DrawRectangle(Pens.Black, myrect)


    End Sub

#End Region 'GRAPHS

End Module
End Namespace
