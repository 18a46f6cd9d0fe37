' Styles data series and prints graph axes. GetSystemColor turns an index into a named color moved
' halfway toward white, and SetGeneralDataSeriesSettings uses it for series with an index above 5
' and for every series' marker fore color. LoadGraphSeriesForm copies a DataSeriesSettings into
' the MODIFY_GraphSeries controls and GetGraphSeriesForm reads them back, relying on state the
' load step set, such as the Enabled flag of the back-color button and the old MarkStyle.
' PrintGraphAxes draws axis lines, ticks, grid lines, numeric labels and titles on a print page,
' and stores any auto-computed scales back into the GraphSetting.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Namespace DEEPEX2014
Partial Module MODgraphs

    ''' <summary>
    ''' Indices 0 to 137 follow the alphabetical order of the named colors listed; any other index,
    ''' negative included, falls back to Black. Every result then passes through ColorLighten, so
    ''' Black comes out as (128,128,128) and no channel of any result is below 128.
    ''' </summary>
    Public Function GetSystemColor(ByVal n As Integer) As Color
        Dim C As Color = Color.Black
        Select Case n
            Case 0 : C = Color.AliceBlue
            Case 1 : C = Color.AntiqueWhite
            Case 2 : C = Color.Aqua
            Case 3 : C = Color.Aquamarine
            Case 4 : C = Color.Azure
            Case 5 : C = Color.Beige
            Case 6 : C = Color.Bisque
            Case 7 : C = Color.Black
            Case 8 : C = Color.BlanchedAlmond
            Case 9 : C = Color.Blue
            Case 10 : C = Color.Brown
            Case 11 : C = Color.BurlyWood
            Case 12 : C = Color.CadetBlue
            Case 13 : C = Color.Chartreuse
            Case 14 : C = Color.Chocolate
            Case 15 : C = Color.Coral
            Case 16 : C = Color.CornflowerBlue
            Case 17 : C = Color.Cornsilk
            Case 18 : C = Color.Crimson
            Case 19 : C = Color.Cyan
            Case 20 : C = Color.DarkBlue
            Case 21 : C = Color.DarkCyan
            Case 22 : C = Color.DarkGoldenrod
            Case 23 : C = Color.DarkGray
            Case 24 : C = Color.DarkGreen
            Case 25 : C = Color.DarkKhaki
            Case 26 : C = Color.DarkMagenta
            Case 27 : C = Color.DarkOliveGreen
            Case 28 : C = Color.DarkOrange
            Case 29 : C = Color.DarkOrchid
            Case 30 : C = Color.DarkRed
            Case 31 : C = Color.DarkSalmon
            Case 32 : C = Color.DarkSeaGreen
            Case 33 : C = Color.DarkSlateBlue
            Case 34 : C = Color.DarkTurquoise
            Case 35 : C = Color.DarkViolet
            Case 36 : C = Color.DeepPink
            Case 37 : C = Color.DeepSkyBlue
            Case 38 : C = Color.DimGray
            Case 39 : C = Color.DodgerBlue
            Case 40 : C = Color.Firebrick
            Case 41 : C = Color.FloralWhite
            Case 42 : C = Color.ForestGreen
            Case 43 : C = Color.Fuchsia
            Case 44 : C = Color.Gainsboro
            Case 45 : C = Color.GhostWhite
            Case 46 : C = Color.Gold
            Case 47 : C = Color.Goldenrod
            Case 48 : C = Color.Gray
            Case 49 : C = Color.Green
            Case 50 : C = Color.GreenYellow
            Case 51 : C = Color.Honeydew
            Case 52 : C = Color.HotPink
            Case 53 : C = Color.IndianRed
            Case 54 : C = Color.Indigo
            Case 55 : C = Color.Ivory
            Case 56 : C = Color.Khaki
            Case 57 : C = Color.Lavender
            Case 58 : C = Color.LavenderBlush
            Case 59 : C = Color.LawnGreen
            Case 60 : C = Color.LemonChiffon
            Case 61 : C = Color.LightBlue
            Case 62 : C = Color.LightCoral
            Case 63 : C = Color.LightCyan
            Case 64 : C = Color.LightGoldenrodYellow
            Case 65 : C = Color.LightGray
            Case 66 : C = Color.LightGreen
            Case 67 : C = Color.LightPink
            Case 68 : C = Color.LightSalmon
            Case 69 : C = Color.LightSeaGreen
            Case 70 : C = Color.LightSkyBlue
            Case 71 : C = Color.LightSlateGray
            Case 72 : C = Color.LightSteelBlue
            Case 73 : C = Color.LightYellow
            Case 74 : C = Color.Lime
            Case 75 : C = Color.LimeGreen
            Case 76 : C = Color.Linen
            Case 77 : C = Color.Magenta
            Case 78 : C = Color.Maroon
            Case 79 : C = Color.MediumAquamarine
            Case 80 : C = Color.MediumBlue
            Case 81 : C = Color.MediumOrchid
            Case 82 : C = Color.MediumPurple
            Case 83 : C = Color.MediumSeaGreen
            Case 84 : C = Color.MediumSlateBlue
            Case 85 : C = Color.MediumSpringGreen
            Case 86 : C = Color.MediumTurquoise
            Case 87 : C = Color.MediumVioletRed
            Case 88 : C = Color.MidnightBlue
            Case 89 : C = Color.MintCream
            Case 90 : C = Color.MistyRose
            Case 91 : C = Color.Moccasin
            Case 92 : C = Color.NavajoWhite
            Case 93 : C = Color.Navy
            Case 94 : C = Color.OldLace
            Case 95 : C = Color.Olive
            Case 96 : C = Color.OliveDrab
            Case 97 : C = Color.Orange
            Case 98 : C = Color.OrangeRed
            Case 99 : C = Color.Orchid
            Case 100 : C = Color.PaleGoldenrod
            Case 101 : C = Color.PaleTurquoise
            Case 102 : C = Color.PaleVioletRed
            Case 103 : C = Color.PapayaWhip
            Case 104 : C = Color.PeachPuff
            Case 105 : C = Color.Peru
            Case 106 : C = Color.Pink
            Case 107 : C = Color.Plum
            Case 108 : C = Color.PowderBlue
            Case 109 : C = Color.Purple
            Case 110 : C = Color.Red
            Case 111 : C = Color.RosyBrown
            Case 112 : C = Color.RoyalBlue
            Case 113 : C = Color.SaddleBrown
            Case 114 : C = Color.Salmon
            Case 115 : C = Color.SandyBrown
            Case 116 : C = Color.SeaGreen
            Case 117 : C = Color.SeaShell
            Case 118 : C = Color.Sienna
            Case 119 : C = Color.Silver
            Case 120 : C = Color.SkyBlue
            Case 121 : C = Color.SlateBlue
            Case 122 : C = Color.SlateGray
            Case 123 : C = Color.Snow
            Case 124 : C = Color.SpringGreen
            Case 125 : C = Color.SteelBlue
            Case 126 : C = Color.Tan
            Case 127 : C = Color.Teal
            Case 128 : C = Color.Thistle
            Case 129 : C = Color.Tomato
            ' Transparent is white with zero alpha; ColorLighten rebuilds the color with
            ' Color.FromArgb(r, g, b), which sets alpha to 255, so this index yields opaque white.
            Case 130 : C = Color.Transparent
            Case 131 : C = Color.Turquoise
            Case 132 : C = Color.Violet
            Case 133 : C = Color.Wheat
            Case 134 : C = Color.White
            Case 135 : C = Color.WhiteSmoke
            Case 136 : C = Color.Yellow
            Case 137 : C = Color.YellowGreen
        End Select
        C = ColorLighten(C)
        Return C
    End Function
    ''' <summary>
    ''' Moves each channel halfway from its value toward 255: new = old + round(0.5 * (255 - old)).
    ''' Blue (0,0,255) becomes (128,128,255) and White stays White. Results stay within 0 to 255 for
    ''' any input, and the input's alpha is not carried over.
    ''' </summary>
    Private Function ColorLighten(ByVal ColorInput As Color) As Color
        Dim r1 As Integer = 255 - ColorInput.R
        Dim g1 As Integer = 255 - ColorInput.G
        Dim b1 As Integer = 255 - ColorInput.B
        Dim ColorPerc As Double = 50
        ' Convert.ToInt32 rounds halves to the even integer, so a gap of 255 adds 128 (127.5
        ' rounds up) while a gap of 253 adds 126 (126.5 rounds down).
        Dim newR As Integer = Convert.ToInt32((ColorPerc / 100 * r1)) + ColorInput.R
        Dim newG As Integer = Convert.ToInt32((ColorPerc / 100 * g1)) + ColorInput.G
        Dim newB As Integer = Convert.ToInt32((ColorPerc / 100 * b1)) + ColorInput.B
        Return Color.FromArgb(newR, newG, newB)
    End Function

    ''' <summary>
    ''' Fills MyD2D with the default style for series number MyI holding nD points. Indices 0 to 5
    ''' get a fixed pen color and a marker code equal to the index; above 5 the pen color comes from
    ''' GetSystemColor(MyN) and the marker is random. A negative MyI matches no Case, so the pen
    ''' stays black and the marker code is that negative number.
    ''' </summary>
    Public Sub SetGeneralDataSeriesSettings(ByVal MyI As Integer, ByRef MyD2D As DataSeriesSettings, ByVal nD As Integer, ByVal MyN As Integer)

        Dim myMarker As Integer = MyI
        MyD2D.Title = MyI
        ' A new Pen replaces whatever the settings held, so each call gives the series its own
        ' pen, which GetGraphSeriesForm later changes in place.
        MyD2D.MyPen = New Pen(Color.Black)
        Select Case MyI
            Case 0 : MyD2D.MyPen.Color = Color.Black
            Case 1 : MyD2D.MyPen.Color = Color.Blue
            Case 2 : MyD2D.MyPen.Color = Color.Red
            Case 3 : MyD2D.MyPen.Color = Color.Gray
            Case 4 : MyD2D.MyPen.Color = Color.Brown
            Case 5 : MyD2D.MyPen.Color = Color.Orange
            ' Here the color depends on MyN, not MyI, so two series above index 5 with the same
            ' MyN get the same pen color.
            Case Is > 5 : MyD2D.MyPen.Color = GetSystemColor(MyN)
        End Select
        MyD2D.MyPen.Width = 3.0F
        MyD2D.MyPen.DashStyle = Drawing.Drawing2D.DashStyle.Dash
        MyD2D.nData = nD
        MyD2D.AutoLine = True
        MyD2D.UseLine = True
        ' Rnd returns a value in [0, 1), so Int(6 * Rnd()) is a marker code from 0 to 5, the same
        ' range LoadGraphSeriesForm maps to radio buttons; code 0 means no marker.
        If MyI > 5 Then myMarker = Int(6 * Rnd())
        MyD2D.MarkStyle = myMarker
        MyD2D.MarkSize = 5
        MyD2D.UseBackColor = False
        MyD2D.BackColor = Color.White
        ' ForeColor comes from MyN for every MyI, so series 0 to 5 also get a lightened system
        ' color for their markers rather than their pen color.
        MyD2D.ForeColor = GetSystemColor(MyN)
        MyD2D.ShowXvalues = False
        MyD2D.ShowYvalues = False

    End Sub

    ''' <summary>
    ''' Copies every setting into the dialog's controls before it is shown. DashStyle values other
    ''' than the five listed, and marker codes outside 0 to 5, match no Case and leave the matching
    ''' control as it was.
    ''' </summary>
    Public Sub LoadGraphSeriesForm(ByRef MyF As MODIFY_GraphSeries, ByRef MyD As DataSeriesSettings)

        MyF.BTN_LineColor.BackColor = MyD.MyPen.Color
        ' Width is a Single written as its text form, so 3 becomes "3"; GetGraphSeriesForm
        ' converts the text back.
        MyF.LIST_LineT.Text = MyD.MyPen.Width
        ' List positions 0 to 4 must match the order GetGraphSeriesForm uses: Solid, Dash,
        ' DashDot, DashDotDot, Dot.
        Select Case MyD.MyPen.DashStyle
            Case Drawing2D.DashStyle.Solid : MyF.LIST_Dash.SelectedIndex = 0
            Case Drawing2D.DashStyle.Dash : MyF.LIST_Dash.SelectedIndex = 1
            Case Drawing2D.DashStyle.DashDot : MyF.LIST_Dash.SelectedIndex = 2
            Case Drawing2D.DashStyle.DashDotDot : MyF.LIST_Dash.SelectedIndex = 3
            Case Drawing2D.DashStyle.Dot : MyF.LIST_Dash.SelectedIndex = 4
        End Select
        ' The checkbox means no line, so it holds the inverse of UseLine.
        If MyD.UseLine = True Then MyF.CHK_NoLine.Checked = False Else MyF.CHK_NoLine.Checked = True
        If MyD.AutoLine = True Then MyF.RBautoline.Checked = True Else MyF.RBcustomline.Checked = True
        MyF.CBX_MarkSize.Text = MyD.MarkSize
        MyF.BTN_MarkBackColor.BackColor = MyD.BackColor
        MyF.BTN_MarkForeColor.BackColor = MyD.ForeColor
        If MyD.UseBackColor = True Then MyF.CHK_NoBackColor.Checked = False Else MyF.CHK_NoBackColor.Checked = True
        ' GetGraphSeriesForm takes UseBackColor from this Enabled flag, so whatever toggles the
        ' back-color choice on the form must also enable or disable this button for the choice to
        ' be saved.
        MyF.BTN_MarkBackColor.Enabled = MyD.UseBackColor
        ' Marker codes 4 and 5 both select RB_MarkCircle. When the form is read back, a series
        ' that had code 5 keeps it, and any other series gets 4 (circle).
        Select Case MyD.MarkStyle
            Case = 0 : MyF.RB_MarkNone.Checked = True
            Case = 1 : MyF.RB_MarkCross.Checked = True
            Case = 2 : MyF.RB_MarkX.Checked = True
            Case = 3 : MyF.RB_MarkRect.Checked = True
            Case = 4 : MyF.RB_MarkCircle.Checked = True
            Case = 5 : MyF.RB_MarkCircle.Checked = True
        End Select
        MyF.CHK_ShowXval.Checked = MyD.ShowXvalues
        MyF.CHK_ShowYval.Checked = MyD.ShowYvalues

    End Sub

    ''' <summary>
    ''' Reads the dialog back into MyD, the reverse of LoadGraphSeriesForm, changing the existing
    ''' pen rather than creating a new one.
    ''' </summary>
    Public Sub GetGraphSeriesForm(ByRef MyF As MODIFY_GraphSeries, ByRef MyD As DataSeriesSettings)
        MyD.MyPen.Color = MyF.BTN_LineColor.BackColor
        ' The text is converted implicitly; text that is not a number raises InvalidCastException
        ' after the color is set but before any later field is.
        MyD.MyPen.Width = MyF.LIST_LineT.Text
        ' SelectedIndex -1, when nothing is chosen, matches no Case and keeps the current dash
        ' style.
        Select Case MyF.LIST_Dash.SelectedIndex
            Case 0 : MyD.MyPen.DashStyle = Drawing.Drawing2D.DashStyle.Solid
            Case 1 : MyD.MyPen.DashStyle = Drawing.Drawing2D.DashStyle.Dash
            Case 2 : MyD.MyPen.DashStyle = Drawing.Drawing2D.DashStyle.DashDot
            Case 3 : MyD.MyPen.DashStyle = Drawing.Drawing2D.DashStyle.DashDotDot
            Case 4 : MyD.MyPen.DashStyle = Drawing.Drawing2D.DashStyle.Dot
        End Select
        MyD.UseLine = Not MyF.CHK_NoLine.Checked
        If MyF.RBautoline.Checked = True Then MyD.AutoLine = True Else MyD.AutoLine = False
        MyD.MarkSize = MyF.CBX_MarkSize.Text
        MyD.BackColor = MyF.BTN_MarkBackColor.BackColor
        MyD.ForeColor = MyF.BTN_MarkForeColor.BackColor
        ' Of these two assignments the second wins, so UseBackColor ends up equal to the Enabled
        ' state of BTN_MarkBackColor, not to the checkbox.
        MyD.UseBackColor = MyF.CHK_NoBackColor.Checked
        MyD.UseBackColor = MyF.BTN_MarkBackColor.Enabled
        Dim myMarker As Integer
        ' Each checked radio button overwrites myMarker in turn, and with none checked it stays 0,
        ' the no-marker code.
        If MyF.RB_MarkNone.Checked = True Then myMarker = 0
        If MyF.RB_MarkCross.Checked = True Then myMarker = 1
        If MyF.RB_MarkX.Checked = True Then myMarker = 2
        If MyF.RB_MarkRect.Checked = True Then myMarker = 3
        If MyF.RB_MarkCircle.Checked = True Then myMarker = 4
        ' Keeps code 5 when the series already had it, since codes 4 and 5 both show as the circle
        ' button; MyD.MarkStyle must still hold the old value here, so it is assigned only on the
        ' next line.
        If MyF.RB_MarkCircle.Checked = True AndAlso MyD.MarkStyle = 5 Then myMarker = 5
        MyD.MarkStyle = myMarker
        MyD.ShowXvalues = MyF.CHK_ShowXval.Checked
        MyD.ShowYvalues = MyF.CHK_ShowYval.Checked

    End Sub

    ''' <summary>
    ''' Draws the X axis (only when ReverseX is False), one Y axis, their ticks, grids, numeric
    ''' labels and titles, with the origin at (Xo, Yo) in page units. A value x maps to Xo + (x -
    ''' Xmin) * ScaleX; y maps from Yo using ScaleY, whose sign and formula depend on ReverseY.
    ''' MajorGridX and MajorGridY must be positive for the For loops to advance and end.
    ''' </summary>
    Public Sub PrintGraphAxes(ByVal IsAuto As Boolean, ByVal Xo As Double, ByVal Yo As Integer, ByVal MyWidth As Integer, ByVal MyHeight As Integer,
                  ByRef MyG As GraphSetting, ByRef ev As PrintPageEventArgs)
        Dim XX, XX3, YY, YY3 As Integer
        Dim X1, Y1, X2, Y2 As Integer
        Dim X11, X13, Y11, Y13 As Integer
        Dim xmin, xmax, ymin, ymax As Double
        Dim G As Graphics = ev.Graphics
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY
        Dim idxDim As Integer
        Dim lenYtitle As Integer
        Dim Xax As Pen = MyG.XaxisPen
        Dim Xmajor As Pen = MyG.MajorGridPenX
        Dim Xminor As Pen = MyG.MinorGridPenX
        Dim Yax As Pen = MyG.YaxisPen
        Dim Ymajor As Pen = MyG.MajorGridPenY
        Dim Yminor As Pen = MyG.MinorGridPenY
        Dim F As New Font("Arial", 12, FontStyle.Bold)
        Dim MyB As New SolidBrush(Color.Black)
        Dim MyFn As String
        Dim V As Double
        Dim i As Double
        Dim iMinor As Double
        Dim XX2 As Integer
        Dim YY2 As Integer
        Dim YY1 As Integer

        ' With auto scaling the plot spans the width less a 40-unit margin: MyWidth 640 and X from
        ' 0 to 10 give ScaleX = 600 / 10 = 60 per unit. Xmax equal to Xmin divides by zero and
        ' gives an infinite scale. The scale is written back to MyG so the data drawn later lines
        ' up with the axes.
        If MyG.UseAutoScaleX = True Then
            ScaleX = ((MyWidth - 40) / (Math.Abs(MyG.Xmax - MyG.Xmin)))
            MyG.ScaleX = ScaleX
        End If
        If MyG.UseAutoScaleY = True Then
            ' The Y scale leaves a 50-unit margin. Without ReverseY it is negative, so larger
            ' values sit higher on the page: MyHeight 450 and Y from 0 to 100 give ScaleY = -4;
            ' with ReverseY the same inputs give +4 and the plot extends down the page from Yo.
            If MyG.ReverseY = True Then
                ScaleY = ((MyHeight - 50) / (Math.Abs(MyG.Ymax - MyG.Ymin)))
            Else
                ScaleY = (-(MyHeight - 50) / (Math.Abs(MyG.Ymax - MyG.Ymin)))
            End If
            MyG.ScaleY = ScaleY
        End If
        ' Right end of the horizontal Y grid lines, also when ReverseX skips the X axis.
        XX2 = Xo + (Math.Abs(MyG.Xmax - MyG.Xmin)) * ScaleX
        'asse X
        If MyG.ReverseX = False Then
            X1 = Xo
            Y1 = Yo
            X2 = X1 + (Math.Abs(MyG.Xmax - MyG.Xmin)) * ScaleX
            Y2 = Yo
            ' YY2 is the far edge of the plot in Y, where vertical grid lines end: Yo 430, a range
            ' of 100 and ScaleY -4 give YY2 = 30.
            YY2 = Yo + (Math.Abs(MyG.Ymax - MyG.Ymin)) * ScaleY
            XX2 = X1 + (Math.Abs(MyG.Xmax - MyG.Xmin)) * ScaleX
            G.DrawLine(Xax, X1, Y1, X2, Y2)
            If MyG.ReverseY = False Then
                ' The title is roughly centred by shifting left 3 units per character, and placed
                ' on the side of the axis away from the plot: below it normally, above it when
                ' ReverseY puts the plot beneath.
                G.DrawString(MyG.Xtitle, F, MyB, (((X1 + X2) / 2) - (MyG.Xtitle.Length * 3)), (Y1 + 20))
            Else
                G.DrawString(MyG.Xtitle, F, MyB, (((X1 + X2) / 2) - (MyG.Xtitle.Length * 3)), (Y1 - 40))
            End If
            ' The bold title font is disposed before the smaller label font replaces it; each Y
            ' branch repeats this swap, and the last font is disposed at the end.
            F.Dispose()
            F = New Font("Arial", 10, FontStyle.Regular)
            V = MyG.Xmin
            XX = Xo
            ' Ticks point into the plot: downward with ReverseY, upward otherwise. Y2 ends a major
            ' tick and YY1 a minor one.
            If MyG.ReverseY = True Then
                Y2 = Yo + MyG.TickSizeX
                YY1 = Yo + MyG.TickSizeXmin
            Else
                Y2 = Yo - MyG.TickSizeX
                YY1 = Yo - MyG.TickSizeXmin
            End If
            ' i is a Double stepped by MajorGridX, so Xmin 0, Xmax 10 and MajorGridX 2 put majors
            ' at 0, 2, 4, 6, 8, 10; XX is recomputed from i each time rather than accumulated.
            For i = MyG.Xmin To MyG.Xmax Step MyG.MajorGridX

                XX = Xo + (i - MyG.Xmin) * ScaleX
                If MyG.UseMajorTickX = True Then
                    G.DrawLine(Xax, XX, Y1, XX, Y2)
                End If
                If MyG.UseMajorGridX = True Then
                    G.DrawLine(Xmajor, XX, Y1, XX, YY2)
                End If
                If MyG.UseMajorTickX = True Or MyG.UseMajorGridX = True Then
                    ' Labels are rounded to two decimals and placed outside the axis, opposite the
                    ' ticks.
                    MyFn = Math.Round(i, 2)
                    If MyG.ReverseY = True Then
                        G.DrawString(MyFn, F, MyB, XX - 5, Y1 - 20)
                    Else
                        G.DrawString(MyFn, F, MyB, XX - 5, Y1 + 10)
                    End If
                End If
                If MyG.UseMinorTickX = True Then
                    ' Minors fill the gap after each major, from one minor step past it to one
                    ' minor step short of the next major: major 10 and minor 2 give 2, 4, 6, 8
                    ' after 0. None are drawn after a major at or beyond Xmax, and any minor past
                    ' Xmax is skipped.
                    If i < MyG.Xmax Then
                        For iMinor = i + MyG.MinorGridX To i + MyG.MajorGridX - MyG.MinorGridX Step MyG.MinorGridX
                            XX = Xo + (iMinor - MyG.Xmin) * ScaleX
                            If iMinor <= MyG.Xmax Then
                                ' Minor ticks use the axis pen and end at YY1, the shorter minor
                                ' length.
                                G.DrawLine(Xax, XX, Y1, XX, YY1)
                            End If
                        Next
                    End If
                End If
                If MyG.UseMinorGridX = True Then
                    If i < MyG.Xmax Then
                        For iMinor = i + MyG.MinorGridX To i + MyG.MajorGridX - MyG.MinorGridX Step MyG.MinorGridX
                            XX = Xo + (iMinor - MyG.Xmin) * ScaleX
                            If iMinor <= MyG.Xmax Then
                                ' Minor grid lines use the minor grid pen and span the full plot
                                ' height to YY2.
                                G.DrawLine(Xminor, XX, Y1, XX, YY2)
                            End If
                        Next
                    End If
                End If
            Next
        End If

        'asse Y
        If MyG.ReverseY = True Then
            ' With ReverseY the Y axis runs from Yo to Yo + range * ScaleY, and y maps to Yo +
            ' (Ymax - y) * ScaleY, so Ymax lies at Yo and Ymin at the far end.
            X11 = Xo
            Y11 = Yo
            X13 = Xo
            Y13 = Yo + (Math.Abs(MyG.Ymax - MyG.Ymin)) * ScaleY
            G.DrawLine(Yax, X11, Y11, X13, Y13)
            'griglia
            XX3 = Xo + (MyG.Xmax - MyG.Xmin) * ScaleX
            If MyG.UseMajorGridY = True Then
                G.DrawLine(Yax, XX3, Y11, XX3, Y13)
            End If
            F.Dispose()
            F = New Font("Arial", 12, FontStyle.Bold)
            ' A title with "(" after its first character is split onto two lines before the
            ' bracket, so "Depth (m)" prints as "Depth " over "(m)"; a title with no bracket, or
            ' starting with one, stays on one line.
            idxDim = MyG.Ytitle.IndexOf("(")
            If idxDim > 0 Then
                MyFn = MyG.Ytitle.Substring(0, idxDim) & vbNewLine
                lenYtitle = MyG.Ytitle.Length
                MyFn = MyFn & MyG.Ytitle.Substring(idxDim, lenYtitle - idxDim)
            Else
                MyFn = MyG.Ytitle
            End If
            ' The title starts 55 units left of the axis, with its top at the axis midpoint.
            G.DrawString(MyFn, F, MyB, X11 - 55, ((Y11 + Y13) / 2))
            V = MyG.Ymax
            YY = Yo
            F.Dispose()
            F = New Font("Arial", 10, FontStyle.Regular)
            X13 = Xo + MyG.TickSizeY
            XX3 = Xo + MyG.TickSizeYmin
            ' Majors step downward from Ymax, so a major always falls on Ymax, and on Ymin only
            ' when the range is a whole number of MajorGridY steps.
            For i = MyG.Ymax To MyG.Ymin Step -MyG.MajorGridY
                YY = Yo + (MyG.Ymax - i) * ScaleY
                If MyG.UseMajorTickY = True Then
                    G.DrawLine(Yax, X11, YY, X13, YY)
                End If
                If MyG.UseMajorGridY = True Then
                    G.DrawLine(Ymajor, X11, YY, XX2, YY)
                End If
                If MyG.UseMajorTickY = True Or MyG.UseMajorGridY = True Then
                    MyFn = Math.Round(i, 2)
                    ' idxDim is reused as a label width estimate: 7 units per character plus 3, at
                    ' least 10, so "12.5" starts 31 units left of the axis; YY - 7 raises the
                    ' 10-point text to sit roughly centred on the line.
                    idxDim = MyFn.Length * 7 + 3
                    idxDim = Math.Max(idxDim, 10)
                    G.DrawString(MyFn, F, MyB, X11 - idxDim, YY - 7)
                End If
                If MyG.UseMinorTickY = True Then
                    If i > MyG.Ymin Then
                        ' Minor steps go downward from just below each major to one step above the
                        ' next, skipping any below Ymin; with Ymax 100, major 20 and minor 5 the
                        ' first group is 95, 90, 85.
                        For iMinor = i - MyG.MinorGridY To i - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                            YY = Yo + (MyG.Ymax - iMinor) * ScaleY
                            If iMinor >= MyG.Ymin Then
                                G.DrawLine(Yax, X11, YY, XX3, YY)
                            End If
                        Next
                    End If
                End If
                If MyG.UseMinorGridY = True Then
                    If i > MyG.Ymin Then
                        For iMinor = i - MyG.MinorGridY To i - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                            YY = Yo + (MyG.Ymax - iMinor) * ScaleY
                            If iMinor >= MyG.Ymin Then
                                G.DrawLine(Yminor, X11, YY, XX2, YY)
                            End If
                        Next
                    End If
                End If
            Next
        End If
        'asse Y
        If MyG.ReverseY = False Then
            ' Without ReverseY the axis starts at Yo and, with a negative ScaleY, rises toward the
            ' top of the page; y maps to Yo + (y - Ymin) * ScaleY, so Ymin sits at Yo.
            X11 = Xo
            Y11 = Yo
            X13 = Xo
            Y13 = Yo + (Math.Abs(MyG.Ymax - MyG.Ymin)) * ScaleY
            G.DrawLine(Yax, X11, Y11, X13, Y13)
            'griglia
            XX3 = Xo + (MyG.Xmax - MyG.Xmin) * ScaleX
            If MyG.UseMajorGridY = True Then
                G.DrawLine(Yax, XX3, Y11, XX3, Y13)
            End If
            F.Dispose()
            F = New Font("Arial", 12, FontStyle.Bold)
            idxDim = MyG.Ytitle.IndexOf("(")
            If idxDim > 0 Then
                MyFn = MyG.Ytitle.Substring(0, idxDim) & vbNewLine
                lenYtitle = MyG.Ytitle.Length
                MyFn = MyFn & MyG.Ytitle.Substring(idxDim, lenYtitle - idxDim)
            Else
                MyFn = MyG.Ytitle
            End If
            G.DrawString(MyFn, F, MyB, X11 - 55, ((Y11 + Y13) / 2))
            V = MyG.Ymax
            YY = Yo
            F.Dispose()
            F = New Font("Arial", 10, FontStyle.Regular)
            X13 = Xo + MyG.TickSizeY
            XX3 = Xo + MyG.TickSizeYmin
            For i = MyG.Ymax To MyG.Ymin Step -MyG.MajorGridY
                ' Yo 430, Ymin 0, ScaleY -4 and i 50 give YY = 430 + 50 * -4 = 230.
                YY = Yo + (i - MyG.Ymin) * ScaleY
                If MyG.UseMajorTickY = True Then
                    G.DrawLine(Yax, X11, YY, X13, YY)
                End If
                If MyG.UseMajorGridY = True Then
                    G.DrawLine(Ymajor, X11, YY, XX2, YY)
                End If
                If MyG.UseMajorTickY = True Or MyG.UseMajorGridY = True Then
                    MyFn = Math.Round(i, 2)
                    idxDim = MyFn.Length * 7 + 3
                    idxDim = Math.Max(idxDim, 10)
                    G.DrawString(MyFn, F, MyB, X11 - idxDim, YY - 7)
                End If
                If MyG.UseMinorTickY = True Then
                    If i > MyG.Ymin Then
                        For iMinor = i - MyG.MinorGridY To i - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                            ' Minors use the same mapping as the majors, so with the figures above
                            ' a minor at 95 lands at 430 - 380 = 50.
                            YY = Yo + (iMinor - MyG.Ymin) * ScaleY
                            If iMinor >= MyG.Ymin Then
                                G.DrawLine(Yax, X11, YY, XX3, YY)
                            End If
                        Next
                    End If
                End If
                If MyG.UseMinorGridY = True Then
                    If i > MyG.Ymin Then
                        For iMinor = i - MyG.MinorGridY To i - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                            YY = Yo + (iMinor - MyG.Ymin) * ScaleY
                            If iMinor >= MyG.Ymin Then
                                G.DrawLine(Yminor, X11, YY, XX2, YY)
                            End If
                        Next
                    End If
                End If
            Next
        End If
        ' Only the font and brush made here are disposed; the pens come from MyG and are left to
        ' it.
        F.Dispose()
        MyB.Dispose()
    End Sub

End Module
End Namespace
