' Draws a rectangular XY chart onto a GDI+ Graphics surface: axes with major and minor ticks, grid
' lines and labels, single data marks with optional value labels, and a legend box. The
' GraphSetting MyG is the shared state. DrawGraphAxesRECTGR fills in auto scales, forces both
' scales to the same magnitude and writes them back into MyG, and DrawMarkAtXYGR reads those
' scales when auto scaling is off, so the axes are drawn before the marks. Yo is the pixel row of
' the X axis; with ReverseY false ScaleY is negative and the plot rises above it, with ReverseY
' true the plot hangs below it. DrawMarkAtXYGR and both legend routines hand the actual shape
' drawing to DrawMarkGR, and Option Strict Off lets rounded Doubles be assigned directly to String
' labels.
Option Strict Off
Imports System.Math
Imports System.Drawing.Drawing2D
Imports DeepEx2014.Labels
Imports GMap.NET.MapProviders
Imports GeometryLibNet
Imports TopoMarkMapProjections.DeepExGeography
Imports TopoMarkMapProjections.SwissProjectionCH1903Plus
Imports GMap.NET.Projections
Imports GMap.NET
Imports drawer

Namespace DEEPEX2014
Partial Module MODgraphs

    ''' <summary>
    ''' Draws the X axis, then one of two Y-axis variants chosen by ReverseY, using Xo,Yo as the
    ''' pixel origin where the two axes meet. As side effects it updates MyG.ScaleX and MyG.ScaleY,
    ''' which DrawMarkAtXYGR relies on. Pens come from MyG and are not disposed here; only the label
    ''' brush is created locally.
    ''' </summary>
    Public Sub DrawGraphAxesRECTGR(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByVal Xo As Double, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByRef MyFontTitle As Font, ByRef MyFont As Font)
        Dim MyPen As Pen, MinorPen As Pen, MajorPen As Pen
        Dim Xoff As Double, Yoff As Double, Nit As Integer
        Dim Xo1 As Integer, Yo1 As Integer, Xo2 As Integer, Yo2 As Integer, Xpos1 As Integer, Ypos1 As Integer
        Dim Ymax1 As Integer, Xmax1 As Integer
        Dim S As String, ix As Integer, iy As Integer, iys As Integer, ixs As Integer, ixee As Integer
        Dim Mystring As String, Xval As Double, Yval As Double, LenString As Integer
        Dim YI As Integer, XI As Integer, Xstring As String, MyBrush As SolidBrush
        Dim Fact As Double, XiP As Integer, pos As Integer, Length As Integer
        Dim Ystring As String
        Dim ScalX As Double, ScalY As Double
        Dim ScalXval As Double, ScalYval As Double
        Dim Xgrid As Double, Xsub As Double, Ygrid As Double, Ysub As Double

        ScalX = MyG.ScaleX
        ScalY = MyG.ScaleY
        MyBrush = New SolidBrush(Color.Black)

        'create auto scale
        If MyG.UseAutoScaleX Then
            ' Auto X scale fills the width minus the origin offset and a 40 px right margin, e.g.
            ' MyWidth 640, Xo 60, range 0..10 gives (640-60-40)/10 = 54 px per unit.
            ScalX = (MyWidth - Xo - 40) / Abs(MyG.Xmax - MyG.Xmin)
            MyG.ScaleX = ScalX
        End If
        If MyG.UseAutoScaleY Then
            '11.06
            If MyG.ReverseY Then
                ' With ReverseY the plot lies below the axis row, so the scale is positive and
                ' leaves 50 px at the bottom: MyHeight 500, Yo 50, range 0..10 gives 40 px per
                ' unit.
                ScalY = (MyHeight - Yo - 50) / Abs(MyG.Ymax - MyG.Ymin)
            Else
                ' Without ReverseY the plot rises above Yo, so the scale is negative and keeps 50
                ' px at the top: Yo 400, range 0..10 gives -35, putting Ymax at row 400 - 350 =
                ' 50.
                ScalY = (-((Yo - 50)) / Abs(MyG.Ymax - MyG.Ymin))
            End If
            MyG.ScaleY = ScalY
        End If

        ' Both scales are set to the smaller magnitude while each keeps its sign, so one data unit
        ' spans the same pixels on both axes; e.g. ScalX 54 and ScalY -35 become 35 and -35.
        Dim MinS As Double = Min(Abs(ScalX), Abs(ScalY))
        ScalX = MinS * ScalX / Abs(ScalX)
        ScalY = MinS * ScalY / Abs(ScalY)
        MyG.ScaleX = ScalX
        MyG.ScaleY = ScalY
        '11.06
        MyPen = MyG.XaxisPen
        MajorPen = MyG.MajorGridPenX
        MinorPen = MyG.MinorGridPenX

        '-------Disegno gli assi
        ' With ReverseX, Xmax sits at Xo and Xmin at the far end of the axis.
            Xo1 = CInt(Xo)
            Yo1 = Yo
            ' The axis length uses Abs of the range, so Xo2 is always to the right of Xo1 whatever
            ' the ReverseX setting.
            Xo2 = CInt(Xo1 + Abs(MyG.Xmax - MyG.Xmin) * ScalX)
            Yo2 = Yo
            ' Ymax1 is the far end of the Y axis: above Yo when ScalY is negative, below it when
            ' positive. Vertical grid lines run from the axis to this row.
            Ymax1 = CInt(Yo + Abs(MyG.Ymax - MyG.Ymin) * ScalY)
            ' Xmax1 is set only here, and the horizontal Y gridlines below run to it.
            Xmax1 = CInt(Xo1 + Abs(MyG.Xmax - MyG.Xmin) * ScalX)
            g.DrawLine(MyPen, Xo1, Yo1, Xo2, Yo2)
            If MyG.ReverseY = False Then
                ' The X title is roughly centred by assuming about 6 px per character and is
                ' placed on the side of the axis away from the plot.
                g.DrawString(MyG.Xtitle, MyFontTitle, MyBrush, (Xo1 + Xo2) / 2 - MyG.Xtitle.Length * 3, Yo1 + 20)
            Else
                g.DrawString(MyG.Xtitle, MyFontTitle, MyBrush, (Xo1 + Xo2) / 2 - MyG.Xtitle.Length * 3, Yo1 - 40)
            End If

            '-------asse orizzontale
            Xval = MyG.Xmin
            Xpos1 = CInt(Xo)
            ' Ticks point into the plot: downward when the plot lies below the axis (ReverseY),
            ' upward otherwise. Minor tick length is TickSizeXmin in both cases.
            If MyG.ReverseY Then
                Yo2 = Yo + MyG.TickSizeX
                iys = CInt(Yo + MyG.TickSizeXmin)
            Else
                Yo2 = Yo - MyG.TickSizeX
                iys = Yo - MyG.TickSizeXmin
            End If

            ' Major positions run Xmin, Xmin+MajorGridX, and so on; the last one falls on Xmax
            ' only when the range is a whole multiple of MajorGridX.
            For Xgrid = MyG.Xmin To MyG.Xmax Step MyG.MajorGridX
                ' XposRECTGR applies ReverseX, so the loop can run in data order in both
                ' directions.
                Xpos1 = XposRECTGR(MyG, Xo, Xgrid, ScalX)
                If MyG.UseMajorTickX Then
                    g.DrawLine(MyPen, Xpos1, Yo1, Xpos1, Yo2)
                End If
                If MyG.UseMajorGridX Then
                    g.DrawLine(MajorPen, Xpos1, Yo1, Xpos1, Ymax1)
                End If
                ' A label is written whenever either a major tick or a major grid line is drawn,
                ' so turning both off also hides the numbers.
                If MyG.UseMajorTickX Or MyG.UseMajorGridX Then
                    Xstring = Math.Round(Xgrid, 2)
                    If MyG.ReverseY Then
                        ' Labels go above the axis when the plot hangs below it (ReverseY) and
                        ' below the axis otherwise, so they never overlap the plotted area.
                        g.DrawString(Xstring, MyFont, MyBrush, CInt(Xpos1 - 5), CInt(Yo1 - 20))
                    Else
                        g.DrawString(Xstring, MyFont, MyBrush, CInt(Xpos1 - 5), CInt(Yo1 + 10))
                    End If
                End If
                'minor gridX
                If MyG.UseMinorTickX And Xgrid < MyG.Xmax Then
                    ' Minor steps stop one minor step short of the next major, so they never
                    ' redraw a major position: major 0, MajorGridX 10, MinorGridX 2 gives 2, 4, 6,
                    ' 8.
                    For Xsub = Xgrid + MyG.MinorGridX To Xgrid + MyG.MajorGridX - MyG.MinorGridX Step MyG.MinorGridX
                        Xpos1 = XposRECTGR(MyG, Xo, Xsub, ScalX)
                        ' Clips the minor marks of the last interval, which may extend past Xmax
                        ' when the range is not a multiple of MajorGridX.
                        If Xsub <= MyG.Xmax Then
                            g.DrawLine(MyPen, Xpos1, Yo1, Xpos1, iys)
                        End If
                    Next
                End If
                If MyG.UseMinorGridX And Xgrid < MyG.Xmax Then
                    For Xsub = Xgrid + MyG.MinorGridX To Xgrid + MyG.MajorGridX - MyG.MinorGridX Step MyG.MinorGridX
                        Xpos1 = XposRECTGR(MyG, Xo, Xsub, ScalX)
                        If Xsub <= MyG.Xmax Then
                            g.DrawLine(MinorPen, Xpos1, Yo1, Xpos1, Ymax1)
                        End If
                    Next
                End If
            Next

        '----------asse Y ReverseY=True
        MyPen = MyG.YaxisPen
        MajorPen = MyG.MajorGridPenY
        MinorPen = MyG.MinorGridPenY
        ' Reversed variant: Ymax sits at the axis row Yo and values decrease downward, since ScalY
        ' is positive here.
        If MyG.ReverseY Then 'Y is reversed
            Xo1 = CInt(Xo)
            Yo1 = Yo
            Xo2 = CInt(Xo)
            Yo2 = CInt(Yo1 + Abs(MyG.Ymax - MyG.Ymin) * ScalY)
            g.DrawLine(MyPen, Xo1, Yo1, Xo2, Yo2)
            ' ix is the right end of the X axis; when major Y grid lines are on, a frame line is
            ' also drawn there in the Y axis pen.
            ix = CInt(Xo + (MyG.Xmax - MyG.Xmin) * ScalX)
            If MyG.UseMajorGridY Then
                g.DrawLine(MyPen, ix, Yo1, ix, Yo2)
            End If

            ' A title with a "(" after its first character is split onto two lines before the
            ' bracket, e.g. "Depth (m)" becomes "Depth " and "(m)", so the unit sits under the
            ' name in the narrow space left of the axis.
            pos = MyG.Ytitle.IndexOf("(")
            If pos > 0 Then
                Ystring = MyG.Ytitle.Substring(0, pos) + vbCrLf
                Length = MyG.Ytitle.Length
                Ystring += MyG.Ytitle.Substring(pos, Length - pos)
            Else
                Ystring = MyG.Ytitle
            End If
            g.DrawString(Ystring, MyFontTitle, MyBrush, CInt(Xo1 - 55), (Yo1 + Yo2) / 2)

            Yval = MyG.Ymax
            Ypos1 = Yo
            Xo2 = CInt(Xo + MyG.TickSizeY)
            ixs = CInt(Xo + MyG.TickSizeYmin)

            ' Y major positions are walked from Ymax down to Ymin, mirroring the X loop.
            For Ygrid = MyG.Ymax To MyG.Ymin Step -MyG.MajorGridY
                ' Distance from Ymax times the positive scale: Yo 50, ScalY 40, Ymax 10, Ygrid 7.5
                ' gives row 50 + 2.5*40 = 150.
                iy = CInt(Yo1 + (MyG.Ymax - Ygrid) * ScalY)
                If MyG.UseMajorTickY Then
                    g.DrawLine(MyPen, Xo1, iy, Xo2, iy)
                End If
                If MyG.UseMajorGridY = True Then
                    ' Horizontal grid lines end at Xmax1, the right end of the X axis computed
                    ' above.
                    g.DrawLine(MajorPen, Xo1, iy, Xmax1, iy)
                End If
                If MyG.UseMajorTickY = True Or MyG.UseMajorGridY = True Then
                    Ystring = Math.Round(Ygrid, 2)
                    ' Label width is estimated at 7 px per character plus 7, at least 10, and the
                    ' text is right-aligned by that amount left of the axis; "12.5" gives 35 px.
                    ' The -7 centres the text on the line vertically.
                    LenString = Ystring.Length * 7 + 7
                    LenString = Max(LenString, 10)
                    g.DrawString(Ystring, MyFont, MyBrush, CInt(Xo1 - LenString), CInt(iy - 7))
                End If
                ' No minor marks are drawn below the last major position, and each one below Ymin
                ' is skipped.
                If MyG.UseMinorTickY = True And Ygrid > MyG.Ymin Then
                    ' Minor values step downward from one major to just above the next: Ygrid 10,
                    ' MajorGridY 5, MinorGridY 1 gives 9, 8, 7, 6.
                    For Ysub = Ygrid - MyG.MinorGridY To Ygrid - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                        iy = CInt(Yo1 + (MyG.Ymax - Ysub) * ScalY)
                        If Ysub >= MyG.Ymin Then g.DrawLine(MyPen, Xo1, iy, ixs, iy)
                    Next
                End If
                If MyG.UseMinorGridY = True And Ygrid > MyG.Ymin Then
                    For Ysub = Ygrid - MyG.MinorGridY To Ygrid - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                        iy = CInt(Yo1 + (MyG.Ymax - Ysub) * ScalY)
                        If Ysub >= MyG.Ymin Then g.DrawLine(MinorPen, Xo1, iy, Xmax1, iy)
                    Next
                End If
            Next
        End If

        'Y normal: minimum at bottom
        If MyG.ReverseY = False Then
            ' Normal variant: Ymin sits at the axis row and higher values go up the screen because
            ' ScalY is negative.
            Xo1 = CInt(Xo)
            Yo1 = Yo
            Xo2 = CInt(Xo)
            Yo2 = CInt(Yo1 + Abs(MyG.Ymax - MyG.Ymin) * ScalY)
            g.DrawLine(MyPen, Xo1, Yo1, Xo2, Yo2)
            ix = CInt(Xo + (MyG.Xmax - MyG.Xmin) * ScalX)

            If MyG.UseMajorGridY Then
                g.DrawLine(MyPen, ix, Yo1, ix, Yo2)
            End If
            pos = MyG.Ytitle.IndexOf("(")
            If pos > 0 Then
                Ystring = MyG.Ytitle.Substring(0, pos) + vbCrLf
                Length = MyG.Ytitle.Length
                Ystring += MyG.Ytitle.Substring(pos, Length - pos)
            Else
                Ystring = MyG.Ytitle
            End If
            g.DrawString(Ystring, MyFontTitle, MyBrush, CInt(Xo1 - 55), (Yo1 + Yo2) / 2)
            Yval = MyG.Ymax
            Ypos1 = Yo
            Xo2 = CInt(Xo + MyG.TickSizeY)
            ixs = CInt(Xo + MyG.TickSizeYmin)

            For Ygrid = MyG.Ymax To MyG.Ymin Step -MyG.MajorGridY
                ' Distance from Ymin times the negative scale: Yo 400, ScalY -35, Ymin 0, Ygrid 10
                ' gives row 400 - 350 = 50, the top of the plot.
                iy = CInt(Yo1 + (Ygrid - MyG.Ymin) * ScalY)
                If MyG.UseMajorTickY Then
                    g.DrawLine(MyPen, Xo1, iy, Xo2, iy)
                End If
                If MyG.UseMajorGridY = True Then
                    g.DrawLine(MajorPen, Xo1, iy, Xmax1, iy)
                End If
                If MyG.UseMajorTickY = True Or MyG.UseMajorGridY = True Then
                    Ystring = Math.Round(Ygrid, 2)

                    LenString = Ystring.Length * 7 + 7
                    LenString = Max(LenString, 10)

                    g.DrawString(Ystring, MyFont, MyBrush, CInt(Xo1 - LenString), CInt(iy - 7))
                End If
                'minor tick
                If MyG.UseMinorTickY = True And Ygrid > MyG.Ymin Then
                    For Ysub = Ygrid - MyG.MinorGridY To Ygrid - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                        ' Same mapping as the major lines, so minor ticks line up with the grid
                        ' drawn in the following loop.
                        iy = CInt(Yo1 + (Ysub - MyG.Ymin) * ScalY)
                        If Ysub >= MyG.Ymin Then g.DrawLine(MyPen, Xo1, iy, ixs, iy)
                    Next
                End If
                'minor grid
                If MyG.UseMinorGridY = True And Ygrid > MyG.Ymin Then
                    For Ysub = Ygrid - MyG.MinorGridY To Ygrid - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                        iy = CInt(Yo1 + (Ysub - MyG.Ymin) * ScalY)
                        If Ysub >= MyG.Ymin Then g.DrawLine(MinorPen, Xo1, iy, Xmax1, iy)
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Maps a data X value to a pixel column. Without ReverseX Xmin lands on Xo; with ReverseX Xmax
    ''' does, e.g. Xo 60, ScalX 35, Xmax 10, Xv 8 gives 60 + 2*35 = 130.
    ''' </summary>
    Private Function XposRECTGR(ByRef MyG As GraphSetting, ByVal Xo As Double, ByVal Xv As Double, ByVal ScalX As Double) As Integer
        If MyG.ReverseX Then
            Return CInt(Xo + (MyG.Xmax - Xv) * ScalX)
        End If
        Return CInt(Xo + (Xv - MyG.Xmin) * ScalX)
    End Function

    ''' <summary>
    ''' Draws one data point as a mark plus optional value text, only when the point lies inside the
    ''' graph range on both axes (bounds inclusive); points outside are silently ignored.
    ''' </summary>
    Public Sub DrawMarkAtXYGR(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyD1 As DataSeriesSettings, ByRef MyG As GraphSetting, ByVal Xval As Double, ByVal Yval As Double, ByRef MyFont As Font)
        Dim MyBrush As SolidBrush
        Dim MyString As String
        Dim MyScalX As Double, ScalY As Double
        Dim YnewPosizione As Integer, XnewPosizione As Integer
        Dim YvalInizialew As Double, XvalInizialew As Double
        Dim Xnewo As Integer, Ynewo As Integer

        ' The series BackColor is used both for mark fills (in DrawMarkGR) and for the value text
        ' drawn here.
        MyBrush = New SolidBrush(Color.Empty)
        MyBrush.Color = MyD1.BackColor
        MyScalX = MyG.ScaleX
        ScalY = MyG.ScaleY

        If Xval <= MyG.Xmax And Xval >= MyG.Xmin And Yval <= MyG.Ymax And Yval >= MyG.Ymin Then
            'create auto scale
            Try
                ' These scales use the same formulas as DrawGraphAxesRECTGR but without its step
                ' that equalizes the two magnitudes, and the results are written back into MyG.
                If MyG.UseAutoScaleX Then
                    MyScalX = (MyWidth - Xo - 40) / Abs(MyG.Xmax - MyG.Xmin)
                    MyG.ScaleX = MyScalX
                End If
                If MyG.UseAutoScaleY = True Then
                    '11.06
                    If MyG.ReverseY Then
                        ScalY = (MyHeight - Yo - 50) / Abs(MyG.Ymax - MyG.Ymin)
                    Else
                        ScalY = (-(Yo - 50) / Abs(MyG.Ymax - MyG.Ymin))
                    End If
                    MyG.ScaleY = ScalY
                End If
                ' The sign and origin pair lets one formula cover both directions: with ReverseX,
                ' Xo + (Xval - Xmax) * -1 * ScalX equals XposRECTGR's Xo + (Xmax - Xval) * ScalX.
                If MyG.ReverseX = False Then
                    XnewPosizione = 1
                    XvalInizialew = MyG.Xmin
                Else
                    XnewPosizione = -1
                    XvalInizialew = MyG.Xmax
                End If
                ' Same for Y: without ReverseY, Ymin maps to Yo and the negative scale moves
                ' larger values up; with ReverseY, Ymax maps to Yo.
                If MyG.ReverseY = False Then
                    YnewPosizione = 1
                    YvalInizialew = MyG.Ymin
                Else
                    YnewPosizione = -1
                    YvalInizialew = MyG.Ymax
                End If

                ' Any exception in this Try block is swallowed.
                Xnewo = CInt(Xo + (Xval - XvalInizialew) * XnewPosizione * MyScalX)
                Ynewo = CInt(Yo + (Yval - YvalInizialew) * YnewPosizione * ScalY)

                If MyD1.MarkStyle = 0 Then
                End If

                ' Only positive styles reach DrawMarkGR; it draws styles 1 to 5 and nothing for
                ' any other value.
                If MyD1.MarkStyle > 0 Then
                    DrawMarkGR(g, MyWidth, MyHeight, Xnewo, Ynewo, MyD1)
                End If

                'Scrivo valori se richiesto
                If MyD1.ShowXvalues = True And MyD1.ShowYvalues = True Then
                    Xnewo = CInt(Xo + (Xval - XvalInizialew) * XnewPosizione * MyScalX)
                    Ynewo = CInt(Yo + (Yval - YvalInizialew) * YnewPosizione * ScalY)
                    MyString = "(" & Math.Round(Xval, 3) & "," & Math.Round(Yval, 3) & ")"
                    g.DrawString(MyString, MyFont, MyBrush, CInt(Xnewo - 20), CInt(Ynewo - 15))
                Else
                    If MyD1.ShowXvalues = False And MyD1.ShowYvalues = True Then
                        Xnewo = CInt(Xo + (Xval - XvalInizialew) * XnewPosizione * MyScalX)
                        Ynewo = CInt(Yo + (Yval - YvalInizialew) * YnewPosizione * ScalY)
                        MyString = Math.Round(Yval, 3)
                        g.DrawString(MyString, MyFont, MyBrush, CInt(Xnewo - 20), CInt(Ynewo - 15))
                    Else
                        If MyD1.ShowXvalues = True And MyD1.ShowYvalues = False Then
                            Xnewo = CInt(Xo + (Xval - XvalInizialew) * XnewPosizione * MyScalX)
                            Ynewo = CInt(Yo + (Yval - YvalInizialew) * YnewPosizione * ScalY)
                            MyString = (Math.Round(Xval, 2)).ToString
                            g.DrawString(MyString, MyFont, MyBrush, CInt(Xnewo - 20), CInt(Ynewo - 15))
                        Else

                        End If
                    End If
                End If

            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Draws one series mark centred on pixel Xo,Yo using the series ForeColor for a 1 px solid
    ''' outline and BackColor for the optional fill. Fill comes before the outline so the outline
    ''' stays visible. The pen and brush are created and disposed on each call.
    ''' </summary>
    Public Sub DrawMarkGR(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyD1 As DataSeriesSettings)
        Dim MyMarkSize As Integer, Xo1 As Integer, Xo2 As Integer, Yo1 As Integer, Yo2 As Integer
        Dim MyPen As Pen
        Dim MyBrush As SolidBrush
        Dim MarkType As Integer
        Dim MyString As String
        Dim Xnew1 As Integer, Ynew1 As Integer, Xnew2 As Integer, Ynew2 As Integer
        Dim Xnew3 As Integer, Ynew3 As Integer
        MyMarkSize = MyD1.MarkSize
        MyPen = New Pen(Color.Black)
        MyBrush = New SolidBrush(Color.Empty)
        MyBrush.Color = MyD1.BackColor
        MyPen.Width = 1
        MyPen.DashStyle = Drawing2D.DashStyle.Solid
        MyPen.Color = MyD1.ForeColor
        MarkType = MyD1.MarkStyle
        Select Case MarkType
            Case 0
                'Nothing
            Case 1
                ' Half sizes go through CInt, which rounds .5 to the nearest even number: MarkSize
                ' 5 at Xo 100 gives Xo1 = CInt(97.5) = 98 and Xo2 = CInt(102.5) = 102.
                Xo1 = CInt(Xo - MyMarkSize / 2)
                Yo1 = CInt(Yo - MyMarkSize / 2)
                If MyD1.UseBackColor Then
                    g.FillRectangle(MyBrush, Xo1, Yo1, MyMarkSize, MyMarkSize)
                End If
                Xo2 = CInt(Xo + MyMarkSize / 2)
                Yo2 = CInt(Yo + MyMarkSize / 2)
                ' Style 1 is a plus sign: one vertical and one horizontal stroke through the
                ' centre over an optional square fill.
                g.DrawLine(MyPen, Xo, Yo1, Xo, Yo2)
                g.DrawLine(MyPen, Xo1, Yo, Xo2, Yo)
            Case 2
                Xo1 = CInt(Xo - MyMarkSize / 2)
                Yo1 = CInt(Yo - MyMarkSize / 2)
                Xo2 = CInt(Xo + MyMarkSize / 2)
                Yo2 = CInt(Yo + MyMarkSize / 2)
                If MyD1.UseBackColor Then
                    g.FillRectangle(MyBrush, Xo1, Yo1, MyMarkSize, MyMarkSize)
                End If
                ' Style 2 is an X made of the two diagonals of the square.
                g.DrawLine(MyPen, Xo1, Yo1, Xo2, Yo2)
                g.DrawLine(MyPen, Xo1, Yo2, Xo2, Yo1)
            Case 3
                Xo1 = CInt(Xo - MyMarkSize / 2)
                Yo1 = CInt(Yo - MyMarkSize / 2)
                If MyD1.UseBackColor Then
                    g.FillRectangle(MyBrush, Xo1, Yo1, MyMarkSize, MyMarkSize)
                End If
                ' Style 3 is a square outline, style 4 below is a circle inscribed in the same
                ' square.
                g.DrawRectangle(MyPen, Xo1, Yo1, MyMarkSize, MyMarkSize)
            Case 4
                Xo1 = CInt(Xo - MyMarkSize / 2)
                Yo1 = CInt(Yo - MyMarkSize / 2)
                If MyD1.UseBackColor Then
                    g.FillEllipse(MyBrush, Xo1, Yo1, MyMarkSize, MyMarkSize)
                End If
                g.DrawEllipse(MyPen, Xo1, Yo1, MyMarkSize, MyMarkSize)
            Case 5
                ' Style 5 is a triangle with its apex above the centre and its base below, built
                ' as a path so it can be filled and outlined as one shape.
                Dim Myline As GraphicsPath
                Myline = New GraphicsPath
                Xnew1 = Xo
                Ynew1 = CInt(Yo - MyMarkSize / 2)
                Xnew2 = CInt(Xo - MyMarkSize / 2)
                Ynew2 = CInt(Yo + MyMarkSize / 2)
                ' Any exception while building or drawing the path is caught, and the path is
                ' still disposed after the Try.
                Try
                    Myline.AddLine(Xnew1, Ynew1, Xnew2, Ynew2)
                    Xnew3 = CInt(Xo + MyMarkSize / 2)
                    Ynew3 = CInt(Yo + MyMarkSize / 2)
                    Myline.AddLine(Xnew1, Ynew1, Xnew3, Ynew3)
                    Myline.AddLine(Xnew2, Ynew2, Xnew3, Ynew3)
                    If MyD1.UseBackColor Then
                        g.FillPath(MyBrush, Myline)
                    End If
                    g.DrawPath(MyPen, Myline)
                Catch g_ex As Exception
                    MyString = g_ex.ToString
                End Try
                Myline.Dispose()
        End Select
        MyPen.Dispose()
        MyBrush.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the same five mark shapes as DrawMarkGR, but with a fixed orange outline and red fill,
    ''' size S and a plain fill flag instead of series settings. Its ByRef arguments are read but
    ''' never changed.
    ''' </summary>
    Public Sub DrawSimpleMarkGR(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MarkType As Integer, ByRef usebackcolor As Boolean, ByRef S As Integer)
        Dim MyMarkSize As Integer, Xo1 As Integer, Xo2 As Integer, Yo1 As Integer, Yo2 As Integer
        Dim MyPen As Pen
        Dim MyBrush As SolidBrush
        Dim MyString As String
        Dim Xnew1 As Integer, Ynew1 As Integer, Xnew2 As Integer, Ynew2 As Integer
        Dim Xnew3 As Integer, Ynew3 As Integer
        MyMarkSize = S
        MyPen = New Pen(Color.Black)
        MyBrush = New SolidBrush(Color.Empty)
        MyBrush.Color = Color.Red
        MyPen.Width = 1
        MyPen.DashStyle = Drawing2D.DashStyle.Solid
        MyPen.Color = Color.Orange
        Select Case MarkType
            Case 0
                'Nothing
            Case 1
                Xo1 = CInt(Xo - MyMarkSize / 2)
                Yo1 = CInt(Yo - MyMarkSize / 2)
                If usebackcolor Then
                    g.FillRectangle(MyBrush, Xo1, Yo1, MyMarkSize, MyMarkSize)
                End If
                Xo2 = CInt(Xo + MyMarkSize / 2)
                Yo2 = CInt(Yo + MyMarkSize / 2)
                g.DrawLine(MyPen, Xo, Yo1, Xo, Yo2)
                g.DrawLine(MyPen, Xo1, Yo, Xo2, Yo)
            Case 2
                Xo1 = CInt(Xo - MyMarkSize / 2)
                Yo1 = CInt(Yo - MyMarkSize / 2)
                Xo2 = CInt(Xo + MyMarkSize / 2)
                Yo2 = CInt(Yo + MyMarkSize / 2)
                If usebackcolor Then
                    g.FillRectangle(MyBrush, Xo1, Yo1, MyMarkSize, MyMarkSize)
                End If
                g.DrawLine(MyPen, Xo1, Yo1, Xo2, Yo2)
                g.DrawLine(MyPen, Xo1, Yo2, Xo2, Yo1)
            Case 3
                Xo1 = CInt(Xo - MyMarkSize / 2)
                Yo1 = CInt(Yo - MyMarkSize / 2)
                If usebackcolor Then
                    g.FillRectangle(MyBrush, Xo1, Yo1, MyMarkSize, MyMarkSize)
                End If
                g.DrawRectangle(MyPen, Xo1, Yo1, MyMarkSize, MyMarkSize)
            Case 4
                Xo1 = CInt(Xo - MyMarkSize / 2)
                Yo1 = CInt(Yo - MyMarkSize / 2)
                If usebackcolor Then
                    g.FillEllipse(MyBrush, Xo1, Yo1, MyMarkSize, MyMarkSize)
                End If
                g.DrawEllipse(MyPen, Xo1, Yo1, MyMarkSize, MyMarkSize)
            Case 5
                Dim Myline As GraphicsPath
                Myline = New GraphicsPath
                Xnew1 = Xo
                Ynew1 = CInt(Yo - MyMarkSize / 2)
                Xnew2 = CInt(Xo - MyMarkSize / 2)
                Ynew2 = CInt(Yo + MyMarkSize / 2)
                Try
                    Myline.AddLine(Xnew1, Ynew1, Xnew2, Ynew2)
                    Xnew3 = CInt(Xo + MyMarkSize / 2)
                    Ynew3 = CInt(Yo + MyMarkSize / 2)
                    Myline.AddLine(Xnew1, Ynew1, Xnew3, Ynew3)
                    Myline.AddLine(Xnew2, Ynew2, Xnew3, Ynew3)
                    If usebackcolor Then
                        g.FillPath(MyBrush, Myline)
                    End If
                    g.DrawPath(MyPen, Myline)
                Catch g_ex As Exception
                    MyString = g_ex.ToString
                End Try
                Myline.Dispose()
        End Select
        MyPen.Dispose()
        MyBrush.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a white legend box with one row per series: a short sample line, the series mark at
    ''' both ends and the series title. Box size is estimated from title lengths and its corner is
    ''' chosen by MyG.LegendLocate.
    ''' </summary>
    Public Sub DrawLegendGR(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByRef MyD() As DataSeriesSettings)
        Dim MyPen As New Pen(Color.Black)
        Dim MyLenght As Integer, Xposition As Integer, Yposition As Integer, Nserie As Integer
        Dim BoxHeight As Integer, Xo_legend As Integer, Yo_legend As Integer, yo_text As Integer
        Dim S As String, xo_text As Integer, index As Integer, xo_line As Integer
        Dim ScalX As Double = MyG.ScaleX, ScalY As Double = MyG.ScaleY
        Dim MyFont As New Font("Arial", 8, FontStyle.Regular)
        Dim MyBrush As New SolidBrush(Color.Black)
        Dim BrushWhite As New SolidBrush(Color.White)
        Dim N As Integer, Lunghezza As Integer
        Dim BoxWidth As Integer, XOvalue As Integer
        Dim Xlocate As Integer

        ' N is the last index of MyD; an empty array gives -1, so both loops are skipped and only
        ' a 10 px high empty box is drawn.
        N = MyD.GetUpperBound(0)

        'automatic scale
        If MyG.UseAutoScaleX Then
            ' Auto scales are computed and written into MyG with the same formulas as the axes
            ' routine, before its equalizing step.
            ScalX = (MyWidth - Xo - 40) / Abs(MyG.Xmax - MyG.Xmin)
            MyG.ScaleX = ScalX
        End If
        If MyG.UseAutoScaleY Then
            If MyG.ReverseY Then
                ScalY = (MyHeight - Yo - 50) / Abs(MyG.Ymax - MyG.Ymin)
            Else
                ScalY = (-((Yo - 50)) / Abs(MyG.Ymax - MyG.Ymin))
            End If
            MyG.ScaleY = ScalY
        End If
        Lunghezza = 0
        For index = 0 To N
            ' Width assumes about 10 px per title character plus 30 px for the sample line, at
            ' least 60: a longest title of 8 characters gives 110 px. Height is 15 px per row plus
            ' 10, so 3 series give 55 px.
            Lunghezza = Max(Lunghezza, MyD(index).Title.Length * 10 + 30)
        Next
        Lunghezza = Max(Lunghezza, 60)
        BoxHeight = (N + 1) * 15 + 10

        'start locate legend
        Select Case MyG.LegendLocate
            ' Location 0 is at the right edge; without ReverseY its top is at MyHeight - Yo + 10,
            ' with ReverseY 60 px below the axis row. Any value other than 0 and 3 leaves the
            ' corner at 0,0.
            Case 0
                Xo_legend = MyWidth - Lunghezza - 10
                If MyG.ReverseY Then
                    Yo_legend = Yo + 60
                Else
                    Yo_legend = MyHeight - Yo + 10
                End If
            Case 1

            Case 2

            Case 3
                ' Location 3 is also at the right edge, placed just above the X axis row when the
                ' plot rises above it, or 60 px above the bottom when ReverseY is set.
                Xo_legend = MyWidth - Lunghezza - 10
                If MyG.ReverseY Then
                    Yo_legend = MyHeight - 60 - BoxHeight
                Else
                    Yo_legend = Yo - BoxHeight - 10
                End If
        End Select

        'draw box
        MyPen.Width = 2
        g.FillRectangle(BrushWhite, Xo_legend, Yo_legend, Lunghezza, BoxHeight)
        g.DrawRectangle(MyPen, Xo_legend, Yo_legend, Lunghezza, BoxHeight)
        ' Only the box pen is disposed; inside the loop MyPen refers to series pens, which belong
        ' to MyD and are left alone.
        MyPen.Dispose()
        XOvalue = Xo_legend + 5
        yo_text = Yo_legend + 5
        xo_text = Xo_legend + 25
        For index = 0 To N
            MyPen = MyD(index).MyPen
            ' Each sample line spans 20 px at the row's mid height, with a mark at each end and
            ' the title 10 px to the right; rows are 15 px apart.
            g.DrawLine(MyD(index).MyPen, XOvalue, yo_text + 5, xo_text, yo_text + 5)
            DrawMarkGR(g, MyWidth, MyHeight, XOvalue, yo_text + 5, MyD(index))
            DrawMarkGR(g, MyWidth, MyHeight, xo_text, yo_text + 5, MyD(index))
            g.DrawString(MyD(index).Title, MyFont, MyBrush, xo_text + 10, yo_text)
            yo_text += 15
        Next
        MyFont.Dispose()
        MyBrush.Dispose()
        BrushWhite.Dispose()
    End Sub

    ''' <summary>
    ''' Same legend as DrawLegendGR, but its top-left corner is given directly by MyX0, MyY0, the
    ''' width assumes 6 px per title character instead of 10, and no scales are computed.
    ''' </summary>
    Public Sub DrawLegendAtXYGR(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByRef MyD() As DataSeriesSettings, ByRef MyX0 As Integer, ByVal MyY0 As Integer)
        Dim MyPen As New Pen(Color.Black)
        Dim MyLenght As Integer, Xposition As Integer, Yposition As Integer, Nserie As Integer
        Dim BoxHeight As Integer, Xo_legend As Integer, Yo_legend As Integer, yo_text As Integer
        Dim S As String, xo_text As Integer, index As Integer, xo_line As Integer
        Dim ScalX As Double = MyG.ScaleX, ScalY As Double = MyG.ScaleY
        Dim MyFont As New Font("Arial", 8, FontStyle.Regular)
        Dim MyBrush As New SolidBrush(Color.Black)
        Dim BrushWhite As New SolidBrush(Color.White)
        Dim N As Integer, Lunghezza As Integer
        Dim BoxWidth As Integer, XOvalue As Integer
        N = MyD.GetUpperBound(0)
        Lunghezza = 0
        For index = 0 To N
            Lunghezza = Max(Lunghezza, MyD(index).Title.Length * 6 + 30)
        Next
        Lunghezza = Max(Lunghezza, 60)
        ' Height follows the same rule as DrawLegendGR: 15 px per series plus 10.
        BoxHeight = (N + 1) * 15 + 10
        Xo_legend = MyX0
        Yo_legend = MyY0
        'draw box
        MyPen.Width = 2

        g.FillRectangle(BrushWhite, Xo_legend, Yo_legend, Lunghezza, BoxHeight)
        g.DrawRectangle(MyPen, Xo_legend, Yo_legend, Lunghezza, BoxHeight)
        MyPen.Dispose()
        XOvalue = Xo_legend + 5
        yo_text = Yo_legend + 5
        xo_text = Xo_legend + 25
        ' Rows are drawn exactly as in DrawLegendGR, with DrawMarkGR giving each series its own
        ' mark at both ends of the sample line.
        For index = 0 To N
            MyPen = MyD(index).MyPen
            g.DrawLine(MyD(index).MyPen, XOvalue, yo_text + 5, xo_text, yo_text + 5)
            DrawMarkGR(g, MyWidth, MyHeight, XOvalue, yo_text + 5, MyD(index))
            DrawMarkGR(g, MyWidth, MyHeight, xo_text, yo_text + 5, MyD(index))
            g.DrawString(MyD(index).Title, MyFont, MyBrush, xo_text + 10, yo_text)
            yo_text += 15
        Next
        MyFont.Dispose()
        MyBrush.Dispose()
        BrushWhite.Dispose()
    End Sub

End Module
End Namespace
