' Draws a CPT log's depth profiles (u2, qt, fs and SBTn) as narrow side panels beside a section
' plot, and derives averaged or minimum soil values from the log's samples over a depth range.
' Each drawing method builds its own GraphSetting with a fixed grid and an x range rounded outward
' from the log's stored extremes. It copies the vertical range from the caller's settings, draws
' the axis with DrawXAxis and hands value and elevation arrays to Draw_NewSingleArrayGraph. Every
' depth query goes through FindIndexAtDepth, which yields an index only for a sample with a
' positive SBTn. WriteToXML serialises the header values, then each sample in order, under one
' CPTlog element.
Namespace DEEPEX2014
Partial Module MOD_ImportCPT


    Partial Public Class CPTlog
        Public Name As String
        ''' <summary>
        ''' Holds the samples' upper bound rather than their count, for example 49 for 50 samples;
        ''' WriteToXML refreshes it from Samples before writing.
        ''' </summary>
        Public Number_of_Samples As Integer
        Public x As Double


        ''' <summary>
        ''' Draws the u2 panel at a position derived from the design section: its left edge sits 125
        ''' px right of the project's left boundary, and its width comes from the gap to the first
        ''' stage's wall. MyWidth is ByRef, so the caller's variable ends up holding 100.
        ''' </summary>
        Public Sub Draw_u2graph(ByRef g As Graphics, ByRef MyInfo As ProjectInformation, ByRef SCLy As Double, ByRef Ymax As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef MyWidth As Integer, ByRef MyGS As GraphSetting, ByRef DS As DesignSection, ByRef AddYtittle As Integer)

            ' Any runtime error jumps to L0 and ends the method silently; whatever was already
            ' drawn on g stays.
            On Error GoTo L0


            Dim TempMaxU As Double = Me.MaxU
            Dim TempGS As New MODgraphs.GraphSetting

            TempGS.MajorGridX = 10
            TempGS.MinorGridX = 5
            ' Unit system codes above 1 switch to grid steps of 200 and 100 instead of 10 and 5.
            If DS.ProjectInfo.UnitSystem > 1 Then
                TempGS.MajorGridX = 200
                TempGS.MinorGridX = 100
            End If


            ' Rounds the maximum to whole major steps and adds one more step of headroom, e.g.
            ' MaxU 37 with step 10 gives 3.7, rounded to 4, so Xmax is 50. Math.Round defaults to
            ' banker's rounding, so 2.5 rounds to 2.
            TempGS.Xmax = TempMaxU / TempGS.MajorGridX
            TempGS.Xmax = Math.Round(TempGS.Xmax, 0) * TempGS.MajorGridX + TempGS.MajorGridX

            ' The same rounding is applied to the minimum, less one step, e.g. MinU -12 gives
            ' -1.2, rounded to -1, so Xmin is -20. This leaves room for negative pore pressures
            ' left of zero.
            TempGS.Xmin = Me.MinU / TempGS.MajorGridX
            TempGS.Xmin = Math.Round(TempGS.Xmin, 0) * TempGS.MajorGridX - TempGS.MajorGridX


            TempGS.XaxisPen = New Pen(Color.Black) 'our pen is now black
            TempGS.XaxisPen.Width = 1 'our pen is 1 pixel wide
            TempGS.UseAutoScale = False


            TempGS.MajorGridPenX = New Pen(Color.DarkGray)
            TempGS.MajorGridPenX.Width = 1 'our pen is 1 pixel wide

            TempGS.MajorGridPenY = New Pen(Color.LightGray)
            TempGS.MajorGridPenY.Width = 1 'our pen is 1 pixel wide

            TempGS.MinorGridPenX = New Pen(Color.LightGray)
            TempGS.MinorGridPenX.Width = 1 'our pen is 1 pixel wide

            TempGS.MinorGridPenY = New Pen(Color.DarkGray)
            TempGS.MinorGridPenY.Width = 1 'our pen is 1 pixel wide
            TempGS.LegendLocate = 3
            TempGS.ShowLegend = True
            TempGS.TickSizeX = 8
            TempGS.TickSizeY = 10
            TempGS.UseMajorGridX = True
            TempGS.UseMajorGridY = True
            TempGS.UseMajorTickX = True
            TempGS.UseMajorTickY = True
            TempGS.UseMinorGridX = False
            TempGS.UseMinorGridY = False
            TempGS.UseMinorTickX = True
            TempGS.UseMinorTickY = False

            TempGS.ReverseY = True
            TempGS.Xtitle = "CPT u2 (" & MyInfo.UnitS & ")"
            TempGS.ScaleY = SCLy


            TempGS.UseAutoScale = False
            TempGS.ReverseX = False
            ' Copying the caller's vertical range keeps the panel's depth scale aligned with the
            ' main section graph.
            TempGS.Ymax = MyGS.Ymax
            TempGS.Ymin = MyGS.Ymin
            TempGS.CustomLocateZeroX = True

            Dim tempPix As Integer

            ' Converts the project's left boundary to pixels with the main graph's scale, then
            ' offsets by 125 px so the panel clears that boundary.
            tempPix = Xo + (DS.ProjectInfo.Left - MyGS.Xmin) * MyGS.ScaleX + 125

            ' Takes a quarter of the pixel gap between the left boundary and the wall, less the
            ' 125 px offset, with a 70 px floor. For example, a wall 20 units from the boundary at
            ' ScaleX 20 gives 0.25 × (400 - 125) = 68.75, so the floor of 70 applies.
            MyWidth = Math.Max(70, 0.25 * ((DS.Staging(0).MyWall.X - DS.ProjectInfo.Left) * MyGS.ScaleX - 125))


            ' Top of the panel in pixels, taken from the project's top level relative to Ymax.
            Dim tempYpix As Integer = Yo + (MyInfo.Top - Ymax) * SCLy

            TempGS.CustomLocation.X = tempPix
            TempGS.CustomLocation.Y = tempYpix


            ' Spreads the whole value range over the panel width, e.g. 100 px over Xmin -20 to
            ' Xmax 50 gives about 1.43 px per unit.
            TempGS.ScaleX = MyWidth / (TempGS.Xmax - TempGS.Xmin)


            ' The axis and its title sit 40 px plus AddYtittle above the panel top, so callers
            ' stacking titles pass a larger AddYtittle.
            DrawXAxis(g, tempPix, tempYpix - 40 - AddYtittle, TempGS, MyFontTitle, MyFont)
            MyWidth = 100

            Dim Umax As Integer = Me.Samples.GetUpperBound(0)
            Dim xmin As Integer


            '  determine the first SBTn  > 0
            Dim tempX(Umax) As Double
            Dim tempY(Umax) As Double


            Dim i As Integer
            For i = 0 To Me.Samples.GetUpperBound(0)
                If Me.Samples(i).SBTn > 0 Then Exit For
            Next
            ' xmin is the index of the first sample with a positive SBTn. If no sample qualifies,
            ' the loop leaves it at Umax + 1, so no x value is filled and every tempX stays 0.
            xmin = i
            For i = 0 To Umax

                ' Converts depth to elevation below Ymax, e.g. Ymax 100 and EndDepth 2.5 give
                ' 97.5. Every sample gets an elevation, even those before xmin.
                tempY(i) = Ymax - Me.Samples(i).EndDepth
                If i >= xmin Then tempX(i) = Samples(i).MyData.u2

            Next


            ' Moves the reference pixel from Xmin to the zero value, e.g. Xmin -20 at 1.43 px per
            ' unit shifts it about 29 px right. Without this, values would be drawn offset by the
            ' negative part of the range.
            tempPix = tempPix + TempGS.ScaleX * (0 - TempGS.Xmin)


            TempGS.CustomLocation.X = tempPix

            ' Style entry 47 is shared with Draw_u2graphBase, so both u2 panels look the same.
            Draw_NewSingleArrayGraph(g, tempX, tempY, 1, TempGS, DrawResultsSettings(47), TempGS.ScaleX, tempPix, Xo, Yo, True, "", 0, DrawResultsSettings(47).MyFillBrush, False, TempGS, 2, MyFont)

L0:
        End Sub
        ''' <summary>
        ''' Draws the SBTn panel at a caller-given pixel column: a dot per classified sample on a
        ''' fixed 0–10 axis, followed by description labels placed down the right side wherever the
        ''' class changes.
        ''' </summary>
        Public Sub DrawSBTNgraphBase(ByRef g As Graphics, ByRef SCLy As Double, ByRef Ymax As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef MyWidth As Integer, ByRef MyGS As GraphSetting, ByRef AddYtittle As Integer, ByRef xPixel As Integer)

            On Error GoTo L0


            Dim MaxVal As Integer = 10
            Dim TempGS As New MODgraphs.GraphSetting

            ' The x range is fixed at 0 to 10 rather than scaled from data, so each SBTn value
            ' lands at a fixed fraction of the width.
            TempGS.Xmax = 10
            TempGS.Xmin = 0

            TempGS.MajorGridX = 10
            TempGS.MinorGridX = 5


            TempGS.XaxisPen = New Pen(Color.Black) 'our pen is now black
            TempGS.XaxisPen.Width = 1 'our pen is 1 pixel wide
            TempGS.UseAutoScale = False


            TempGS.MajorGridPenX = New Pen(Color.DarkGray)
            TempGS.MajorGridPenX.Width = 1 'our pen is 1 pixel wide

            TempGS.MajorGridPenY = New Pen(Color.LightGray)
            TempGS.MajorGridPenY.Width = 1 'our pen is 1 pixel wide

            TempGS.MinorGridPenX = New Pen(Color.LightGray)
            TempGS.MinorGridPenX.Width = 1 'our pen is 1 pixel wide

            TempGS.MinorGridPenY = New Pen(Color.DarkGray)
            TempGS.MinorGridPenY.Width = 1 'our pen is 1 pixel wide
            TempGS.LegendLocate = 3
            TempGS.ShowLegend = True
            TempGS.TickSizeX = 8
            TempGS.TickSizeY = 10
            TempGS.UseMajorGridX = True
            TempGS.UseMajorGridY = True
            TempGS.UseMajorTickX = True
            TempGS.UseMajorTickY = True
            TempGS.UseMinorGridX = False
            TempGS.UseMinorGridY = False
            TempGS.UseMinorTickX = True
            TempGS.UseMinorTickY = False

            TempGS.ReverseY = True
            TempGS.Xtitle = "STBn"
            TempGS.ScaleY = SCLy


            TempGS.UseAutoScale = False
            TempGS.ReverseX = False
            TempGS.Ymax = MyGS.Ymax
            TempGS.Ymin = MyGS.Ymin
            TempGS.CustomLocateZeroX = True


            ' Unlike Draw_u2graph, the top pixel comes from the copied vertical maximum relative
            ' to Ymax, not from project information.
            Dim tempYpix As Integer = Yo + (TempGS.Ymax - (Ymax)) * SCLy
            Dim TempXPix As Integer = xPixel

            TempGS.CustomLocation.X = TempXPix
            TempGS.CustomLocation.Y = tempYpix


            ' With Xmin 0 and Xmax 10, a width of 100 px gives 10 px per SBTn unit.
            TempGS.ScaleX = MyWidth / (TempGS.Xmax - TempGS.Xmin)


            DrawXAxis(g, TempXPix, tempYpix - 40 - AddYtittle, TempGS, MyFontTitle, MyFont)

            Dim Umax As Integer = Me.Samples.GetUpperBound(0)

            Dim i As Integer

            For i = 0 To Umax
                ' Only samples with a positive SBTn are plotted; the others leave gaps.
                If Samples(i).SBTn > 0 Then DrawCPTpoint_SBTnBase(Samples(i), g, TempGS, Xo, Yo, SCLy, Ymax)
            Next


            ' now add text
            Dim TextHeight As Integer = 20

            Dim oldval As Integer
            Dim y As Integer
            ' lastY starts at the top of the first sample, so the first label appears only if it
            ' lies more than TextHeight px below that point.
            Dim lastY As Integer = Yo + (TempGS.Ymax - ((Ymax) - Samples(0).StartDepth)) * SCLy
            Dim x As Integer = TempGS.CustomLocation.X
            Dim fontExtraSize As Integer = 0

            Dim d As Double
            ' Measures the last sample's thickness in pixels. If it exceeds 15 px (TextHeight -
            ' 5), the labels grow from 6 to 10 points.
            If Samples(Umax).EndDepth - Samples(Umax).StartDepth > 0 Then
                d = Samples(Umax).EndDepth - Samples(Umax).StartDepth
                d = d * TempGS.ScaleY
                If d > TextHeight - 5 Then
                    fontExtraSize = 4
                End If
            End If

            ' Borrows only the family of MyFontSmall. The new font is created here and disposed
            ' after the loop.
            Dim newFont As New Font(MyFontSmall.FontFamily, 6 + fontExtraSize)
            For i = 0 To Umax
                ' oldval starts at 0, so the first classified sample always qualifies. After that,
                ' only a change of class can produce a new label.
                If Samples(i).SBTn > 0 And Samples(i).SBTn <> oldval Then
                    y = Yo + (TempGS.Ymax - ((Ymax) - Samples(i).StartDepth)) * SCLy
                    ' Skips labels closer than 20 px to the previous one so text does not overlap.
                    ' A skipped change does not update oldval, so a later sample of the same class
                    ' can still be labelled.
                    If y - lastY > TextHeight Then
                        ' Places the text 5 px right of that sample's dot, e.g. SBTn 3 at 10 px
                        ' per unit puts it 35 px from the panel's left edge.
                        x = TempGS.CustomLocation.X + TempGS.ScaleX * (Samples(i).SBTn) + 5
                        g.DrawString(Samples(i).SBTnDescription, newFont, Brushes.Black, x, y)
                        lastY = y
                        oldval = Samples(i).SBTn
                    End If
                End If
            Next
            newFont.Dispose()

L0:
        End Sub

        ''' <summary>
        ''' Draws the qt panel at a caller-given pixel column. The axis starts at 0 and extends to
        ''' the rounded stored maximum.
        ''' </summary>
        Public Sub Draw_qtgraphBase(ByRef g As Graphics, ByRef SCLy As Double, ByRef Ymax As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef MyWidth As Integer, ByRef MyGS As GraphSetting, ByRef AddYtittle As Integer, ByRef xPixel As Integer)

            On Error GoTo L0


            Dim TempMax As Double = Me.Maxqt
            Dim TempGS As New MODgraphs.GraphSetting

            TempGS.Xmin = 0
            TempGS.MajorGridX = 100
            TempGS.MinorGridX = 50
            ' Reads the unit system from Project3D.GeneralInfo rather than from a design section.
            ' Codes above 1 use steps of 20000 and 10000.
            If Project3D.GeneralInfo.UnitSystem > 1 Then
                TempGS.MajorGridX = 20000
                TempGS.MinorGridX = 10000
            End If


            ' For example, Maxqt 1234 with step 100 gives 12.34, rounded to 12, so Xmax is 1300.
            TempGS.Xmax = TempMax / TempGS.MajorGridX
            TempGS.Xmax = Math.Round(TempGS.Xmax, 0) * TempGS.MajorGridX + TempGS.MajorGridX


            TempGS.XaxisPen = New Pen(Color.Black) 'our pen is now black
            TempGS.XaxisPen.Width = 1 'our pen is 1 pixel wide
            TempGS.UseAutoScale = False


            TempGS.MajorGridPenX = New Pen(Color.DarkGray)
            TempGS.MajorGridPenX.Width = 1 'our pen is 1 pixel wide

            TempGS.MajorGridPenY = New Pen(Color.LightGray)
            TempGS.MajorGridPenY.Width = 1 'our pen is 1 pixel wide

            TempGS.MinorGridPenX = New Pen(Color.LightGray)
            TempGS.MinorGridPenX.Width = 1 'our pen is 1 pixel wide

            TempGS.MinorGridPenY = New Pen(Color.DarkGray)
            TempGS.MinorGridPenY.Width = 1 'our pen is 1 pixel wide
            TempGS.LegendLocate = 3
            TempGS.ShowLegend = True
            TempGS.TickSizeX = 8
            TempGS.TickSizeY = 10
            TempGS.UseMajorGridX = True
            TempGS.UseMajorGridY = True
            TempGS.UseMajorTickX = True
            TempGS.UseMajorTickY = True
            TempGS.UseMinorGridX = False
            TempGS.UseMinorGridY = False
            TempGS.UseMinorTickX = True
            TempGS.UseMinorTickY = False

            TempGS.ReverseY = True
            TempGS.Xtitle = "CPT qt (" & Project3D.GeneralInfo.UnitS & ")"
            TempGS.ScaleY = SCLy


            TempGS.UseAutoScale = False
            TempGS.ReverseX = False
            TempGS.Ymax = MyGS.Ymax
            TempGS.Ymin = MyGS.Ymin
            TempGS.CustomLocateZeroX = True


            Dim tempYpix As Integer = Yo + (TempGS.Ymax - (Ymax)) * SCLy
            Dim TempXPix As Integer = xPixel

            TempGS.CustomLocation.X = TempXPix
            TempGS.CustomLocation.Y = tempYpix


            ' The whole 0..Xmax range fills MyWidth, e.g. 100 px over 1300 gives about 0.077 px
            ' per unit.
            TempGS.ScaleX = MyWidth / (TempGS.Xmax - TempGS.Xmin)


            DrawXAxis(g, TempXPix, tempYpix - 40 - AddYtittle, TempGS, MyFontTitle, MyFont)


            '  determine the first SBTn  > 0
            Dim Umax As Integer = Me.Samples.GetUpperBound(0)
            Dim xmin As Integer
            Dim tempX(Umax) As Double
            Dim tempY(Umax) As Double

            Dim i As Integer
            For i = 0 To Me.Samples.GetUpperBound(0)
                If Me.Samples(i).SBTn > 0 Then Exit For
            Next
            xmin = i

            For i = 0 To Umax

                tempY(i) = Ymax - Me.Samples(i).EndDepth
                ' Values are copied only from the first classified sample on; earlier entries keep
                ' qt 0 but still get their elevation.
                If i >= xmin Then tempX(i) = Samples(i).MyData.qt

            Next


            ' No shift to the zero value is made here; with Xmin fixed at 0, the panel's left edge
            ' already is zero.
            Draw_NewSingleArrayGraph(g, tempX, tempY, 1, TempGS, DrawResultsSettings(45), TempGS.ScaleX, TempXPix, Xo, Yo, True, "", 0, DrawResultsSettings(45).MyFillBrush, False, TempGS, 2, MyFont)

L0:
        End Sub
        ''' <summary>
        ''' Draws the fs panel at a caller-given pixel column, using the same pattern as the qt
        ''' panel with finer grid steps.
        ''' </summary>
        Public Sub Draw_fsgraphBase(ByRef g As Graphics, ByRef SCLy As Double, ByRef Ymax As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef MyWidth As Integer, ByRef MyGS As GraphSetting, ByRef AddYtittle As Integer, ByRef xPixel As Integer)

            On Error GoTo L0


            Dim TempMax As Double = Me.Maxfs
            Dim TempGS As New MODgraphs.GraphSetting

            TempGS.Xmin = 0
            TempGS.MajorGridX = 10
            TempGS.MinorGridX = 5
            ' Codes above 1 use steps of 100 and 20 instead of 10 and 5.
            If Project3D.GeneralInfo.UnitSystem > 1 Then
                TempGS.MajorGridX = 100
                TempGS.MinorGridX = 20
            End If


            ' For example, Maxfs 87 with step 10 gives 8.7, rounded to 9, so Xmax is 100.
            TempGS.Xmax = TempMax / TempGS.MajorGridX
            TempGS.Xmax = Math.Round(TempGS.Xmax, 0) * TempGS.MajorGridX + TempGS.MajorGridX


            TempGS.XaxisPen = New Pen(Color.Black) 'our pen is now black
            TempGS.XaxisPen.Width = 1 'our pen is 1 pixel wide
            TempGS.UseAutoScale = False


            TempGS.MajorGridPenX = New Pen(Color.DarkGray)
            TempGS.MajorGridPenX.Width = 1 'our pen is 1 pixel wide

            TempGS.MajorGridPenY = New Pen(Color.LightGray)
            TempGS.MajorGridPenY.Width = 1 'our pen is 1 pixel wide

            TempGS.MinorGridPenX = New Pen(Color.LightGray)
            TempGS.MinorGridPenX.Width = 1 'our pen is 1 pixel wide

            TempGS.MinorGridPenY = New Pen(Color.DarkGray)
            TempGS.MinorGridPenY.Width = 1 'our pen is 1 pixel wide
            TempGS.LegendLocate = 3
            TempGS.ShowLegend = True
            TempGS.TickSizeX = 8
            TempGS.TickSizeY = 10
            TempGS.UseMajorGridX = True
            TempGS.UseMajorGridY = True
            TempGS.UseMajorTickX = True
            TempGS.UseMajorTickY = True
            TempGS.UseMinorGridX = False
            TempGS.UseMinorGridY = False
            TempGS.UseMinorTickX = True
            TempGS.UseMinorTickY = False

            TempGS.ReverseY = True
            TempGS.Xtitle = "CPT fs (" & Project3D.GeneralInfo.UnitS & ")"
            TempGS.ScaleY = SCLy


            TempGS.UseAutoScale = False
            TempGS.ReverseX = False
            TempGS.Ymax = MyGS.Ymax
            TempGS.Ymin = MyGS.Ymin
            TempGS.CustomLocateZeroX = True


            Dim tempYpix As Integer = Yo + (TempGS.Ymax - (Ymax)) * SCLy
            Dim TempXPix As Integer = xPixel

            TempGS.CustomLocation.X = TempXPix
            TempGS.CustomLocation.Y = tempYpix


            TempGS.ScaleX = MyWidth / (TempGS.Xmax - TempGS.Xmin)


            DrawXAxis(g, TempXPix, tempYpix - 40 - AddYtittle, TempGS, MyFontTitle, MyFont)


            '  determine the first SBTn  > 0
            Dim Umax As Integer = Me.Samples.GetUpperBound(0)
            Dim xmin As Integer
            Dim tempX(Umax) As Double
            Dim tempY(Umax) As Double

            Dim i As Integer
            For i = 0 To Me.Samples.GetUpperBound(0)
                If Me.Samples(i).SBTn > 0 Then Exit For
            Next
            xmin = i
            ' Only fs values from xmin on are filled. Earlier entries keep fs 0 but keep their
            ' elevation.
            For i = 0 To Umax

                tempY(i) = Ymax - Me.Samples(i).EndDepth
                If i >= xmin Then tempX(i) = Samples(i).MyData.fs

            Next

            ' Since Xmin is 0, this shift adds nothing. It mirrors the u2 panel, where Xmin can be
            ' negative.
            TempXPix = TempXPix + TempGS.ScaleX * (0 - TempGS.Xmin)

            Draw_NewSingleArrayGraph(g, tempX, tempY, 1, TempGS, DrawResultsSettings(46), TempGS.ScaleX, TempXPix, Xo, Yo, True, "", 0, DrawResultsSettings(46).MyFillBrush, False, TempGS, 2, MyFont)

L0:
        End Sub

        ''' <summary>
        ''' Draws the u2 panel at a caller-given pixel column and width, with the grid and range
        ''' logic of Draw_u2graph but positioned by xpixel instead of wall geometry.
        ''' </summary>
        Public Sub Draw_u2graphBase(ByRef g As Graphics, ByRef SCLy As Double, ByRef Ymax As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef MyWidth As Integer, ByRef MyGS As GraphSetting, ByRef AddYtittle As Integer, ByRef xpixel As Integer)

            On Error GoTo L0


            Dim TempMaxU As Double = Me.MaxU
            Dim TempGS As New MODgraphs.GraphSetting

            TempGS.MajorGridX = 10
            TempGS.MinorGridX = 5
            If Project3D.GeneralInfo.UnitSystem > 1 Then
                TempGS.MajorGridX = 200
                TempGS.MinorGridX = 100
            End If


            TempGS.Xmax = TempMaxU / TempGS.MajorGridX
            TempGS.Xmax = Math.Round(TempGS.Xmax, 0) * TempGS.MajorGridX + TempGS.MajorGridX

            ' Xmin is rounded down by an extra major step, so the range always straddles the data
            ' minimum, e.g. MinU 3 with step 10 gives 0.3, rounded to 0, so Xmin is -10.
            TempGS.Xmin = Me.MinU / TempGS.MajorGridX
            TempGS.Xmin = Math.Round(TempGS.Xmin, 0) * TempGS.MajorGridX - TempGS.MajorGridX


            TempGS.XaxisPen = New Pen(Color.Black) 'our pen is now black
            TempGS.XaxisPen.Width = 1 'our pen is 1 pixel wide
            TempGS.UseAutoScale = False


            TempGS.MajorGridPenX = New Pen(Color.DarkGray)
            TempGS.MajorGridPenX.Width = 1 'our pen is 1 pixel wide

            TempGS.MajorGridPenY = New Pen(Color.LightGray)
            TempGS.MajorGridPenY.Width = 1 'our pen is 1 pixel wide

            TempGS.MinorGridPenX = New Pen(Color.LightGray)
            TempGS.MinorGridPenX.Width = 1 'our pen is 1 pixel wide

            TempGS.MinorGridPenY = New Pen(Color.DarkGray)
            TempGS.MinorGridPenY.Width = 1 'our pen is 1 pixel wide
            TempGS.LegendLocate = 3
            TempGS.ShowLegend = True
            TempGS.TickSizeX = 8
            TempGS.TickSizeY = 10
            TempGS.UseMajorGridX = True
            TempGS.UseMajorGridY = True
            TempGS.UseMajorTickX = True
            TempGS.UseMajorTickY = True
            TempGS.UseMinorGridX = False
            TempGS.UseMinorGridY = False
            TempGS.UseMinorTickX = True
            TempGS.UseMinorTickY = False

            TempGS.ReverseY = True
            TempGS.Xtitle = "CPT u2 (" & Project3D.GeneralInfo.UnitS & ")"
            TempGS.ScaleY = SCLy


            TempGS.UseAutoScale = False
            TempGS.ReverseX = False
            TempGS.Ymax = MyGS.Ymax
            TempGS.Ymin = MyGS.Ymin
            TempGS.CustomLocateZeroX = True


            Dim tempYpix As Integer = Yo + (TempGS.Ymax - (Ymax)) * SCLy
            Dim TempXpix As Integer = xpixel

            TempGS.CustomLocation.X = TempXpix
            TempGS.CustomLocation.Y = tempYpix


            TempGS.ScaleX = MyWidth / (TempGS.Xmax - TempGS.Xmin)


            DrawXAxis(g, TempXpix, tempYpix - 40 - AddYtittle, TempGS, MyFontTitle, MyFont)


            '  determine the first SBTn  > 0
            Dim Umax As Integer = Me.Samples.GetUpperBound(0)
            Dim xmin As Integer
            Dim tempX(Umax) As Double
            Dim tempY(Umax) As Double

            Dim i As Integer
            For i = 0 To Me.Samples.GetUpperBound(0)
                If Me.Samples(i).SBTn > 0 Then Exit For
            Next
            xmin = i

            For i = 0 To Umax

                tempY(i) = Ymax - Me.Samples(i).EndDepth
                If i >= xmin Then tempX(i) = Samples(i).MyData.u2

            Next

            ' Moves the reference pixel to the zero value and stores it in CustomLocation too, so
            ' the graph and the settings agree on the origin.
            TempXpix = TempXpix + TempGS.ScaleX * (0 - TempGS.Xmin)
            TempGS.CustomLocation.X = TempXpix


            Draw_NewSingleArrayGraph(g, tempX, tempY, 1, TempGS, DrawResultsSettings(47), TempGS.ScaleX, TempXpix, Xo, Yo, True, "", 0, DrawResultsSettings(47).MyFillBrush, False, TempGS, 2, MyFont)


L0:
        End Sub

        ''' <summary>
        ''' Returns the index of the first sample whose StartDepth..EndDepth interval contains the
        ''' depth, but only if that sample has a positive SBTn. Otherwise it returns -1. With an
        ''' upper bound below 1, meaning at most one sample, it returns -1 at once.
        ''' </summary>
        Function FindIndexAtDepth(ByRef MyDepth As Double) As Integer
            Dim MyIndex As Integer = -1
            If Me.Samples.GetUpperBound(0) < 1 Then Return MyIndex

            Dim i As Integer
            Dim Umax As Integer = Me.Samples.GetUpperBound(0)
            For i = 0 To Umax

                ' Both bounds are inclusive, so a depth exactly on a shared boundary matches the
                ' upper sample, e.g. depth 2.0 with samples 1.0–2.0 and 2.0–3.0 gives the first.
                If MyDepth >= Samples(i).StartDepth And MyDepth <= Samples(i).EndDepth Then
                    If Samples(i).SBTn > 0 Then
                        MyIndex = i
                    End If
                    ' The search stops at the first containing sample even when it is
                    ' unclassified, so later samples are never considered and the result stays -1.
                    Exit For
                End If
            Next


            Return MyIndex

        End Function
        ''' <summary>
        ''' Overwrites soil properties from the CPT sample at the given depth, passing the options
        ''' straight to that sample's AdjustSoilProp. Returns False when no classified sample covers
        ''' the depth.
        ''' </summary>
        Function AdjustSoilAtDepth(ByRef MySL As MODsoils.Soil, ByRef MyDepth As Double, ByRef MyI As ProjectInformation, Optional IsRad As Boolean = False, Optional OptAdjustE As Boolean = True, Optional OptAdjustKoOCR As Boolean = True) As Boolean
            AdjustSoilAtDepth = True
            ' qC is reset to -1 before the lookup, so a soil left unadjusted still carries -1 when
            ' the function returns False.
            MySL.qC = -1
            Dim index As Integer = FindIndexAtDepth(MyDepth)
            If index < 0 Then AdjustSoilAtDepth = False : Exit Function

            Samples(index).AdjustSoilProp(MySL, MyI, IsRad, OptAdjustE, OptAdjustKoOCR)

            Exit Function

        End Function
        ''' <summary>
        ''' Averages the friction angle of the samples between two depths and applies the design
        ''' code's friction factor to its tangent. Returns False, leaving MyFR unchanged, when
        ''' either depth has no classified sample.
        ''' </summary>
        Function FindAveragePHI(ByRef Depth1 As Double, ByRef Depth2 As Double, ByRef MyFR As Double, ByRef IsRad As Boolean, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef UndrainedState As Integer) As Boolean

            Dim index1 As Integer = FindIndexAtDepth(Depth1)
            Dim index2 As Integer = FindIndexAtDepth(Depth2)
            ' Exit Function without assigning the result returns the Boolean default, False.
            If index1 < 0 Or index2 < 0 Then Exit Function
            If Samples(index1).SBTn <= 0 Or Samples(index2).SBTn <= 0 Then Exit Function

            '  build Array
            Dim tempit As Integer = index2 - index1
            Dim nVal As Integer = -1
            ' The array holds index2 - index1 + 1 entries. Depth1 must map to the shallower
            ' sample; otherwise the loop does not run.
            Dim tArray(tempit) As Double
            For i = index1 To index2
                nVal = nVal + 1
                tArray(nVal) = Samples(i).MeanPhi
                If Samples(i).ReturnGeneralSoilType(Samples(i).SBTn) = MODsoils.SOILtype.Undrained Then
                    ' With UndrainedState above 0, samples classed as undrained contribute 0 to
                    ' the average instead of their angle.
                    If UndrainedState > 0 Then
                        tArray(nVal) = 0
                    End If
                End If
            Next

            MyFR = Mod_Math.Array_FindAverage(tArray, -1)
            If tempUserCode.S(0).F_Fr <> 1 Then
                ' Divides tan φ by the factor, e.g. 30° with F_Fr 1.25 gives atan(0.577 / 1.25) ≈
                ' 24.8°. A factor of exactly 1 skips the conversion.
                MyFR = Math.Atan(Math.Tan(MyFR * Math.PI / 180) / tempUserCode.S(0).F_Fr) * 180 / Math.PI
            End If
            ' The angle stays in degrees unless IsRad asks for radians.
            If IsRad Then MyFR = MyFR * (Math.PI / 180)
            FindAveragePHI = True
            Exit Function

        End Function
        ''' <summary>
        ''' Averages undrained shear strength over the classified samples between two depths and
        ''' divides it by the code's Su factor. Returns False when either end depth lacks a
        ''' classified sample.
        ''' </summary>
        Function FindAverageSU(ByRef Depth1 As Double, ByRef Depth2 As Double, ByRef MySU As Double, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef UndrainedState As Integer) As Boolean

            Dim index1 As Integer = FindIndexAtDepth(Depth1)
            Dim index2 As Integer = FindIndexAtDepth(Depth2)
            If index1 < 0 Or index2 < 0 Then Exit Function
            If Samples(index1).SBTn <= 0 Or Samples(index2).SBTn <= 0 Then Exit Function

            '  build Array
            Dim tempit As Integer = index2 - index1
            Dim nVal As Integer = -1
            Dim tArray(tempit) As Double
            For i = index1 To index2
                nVal = nVal + 1
                tArray(nVal) = Samples(i).MeanSu
                If Samples(i).ReturnGeneralSoilType(Samples(i).SBTn) = MODsoils.SOILtype.Undrained Then
                    ' The zeroing rule is the reverse of FindAveragePHI: undrained samples give 0
                    ' here when UndrainedState is 0.
                    If UndrainedState = 0 Then
                        tArray(nVal) = 0
                    End If
                End If
            Next

            MySU = Mod_Math.Array_FindAverage(tArray, -1)
            If tempUserCode.S(0).F_Su <> 1 Then
                ' For example, an average of 50 with F_Su 1.25 gives 40.
                MySU = MySU * (1 / tempUserCode.S(0).F_Su)
            End If
            FindAverageSU = True
            Exit Function

        End Function

        ''' <summary>
        ''' Averages the samples' MeanEs values from Depth1 to Depth2, with no soil-type filtering
        ''' and no factor. Returns False when either end lacks a classified sample.
        ''' </summary>
        Function FindAverageE(ByRef Depth1 As Double, ByRef Depth2 As Double, ByRef MyE As Double) As Boolean

            Dim index1 As Integer = FindIndexAtDepth(Depth1)
            Dim index2 As Integer = FindIndexAtDepth(Depth2)
            If index1 < 0 Or index2 < 0 Then Exit Function
            If Samples(index1).SBTn <= 0 Or Samples(index2).SBTn <= 0 Then Exit Function

            '  build Array
            Dim tempit As Integer = index2 - index1
            Dim nVal As Integer = -1
            Dim tArray(tempit) As Double
            For i = index1 To index2
                nVal = nVal + 1
                tArray(nVal) = Samples(i).MeanEs
            Next

            MyE = Mod_Math.Array_FindAverage(tArray, -1)
            FindAverageE = True

            Exit Function

        End Function
        ''' <summary>
        ''' Returns the lowest qt among the samples from Depth1 to Depth2 through qval. Returns
        ''' False and leaves qval unchanged when either end has no classified sample.
        ''' </summary>
        Function Findlow_qt(ByRef Depth1 As Double, ByRef Depth2 As Double, ByRef qval As Double) As Boolean


            Dim index1 As Integer = FindIndexAtDepth(Depth1)
            Dim index2 As Integer = FindIndexAtDepth(Depth2)
            If index1 < 0 Or index2 < 0 Then Exit Function
            If Me.Samples(index1).SBTn <= 0 Or Me.Samples(index2).SBTn <= 0 Then Exit Function

            '  build Array
            Dim tempit As Integer = index2 - index1
            Dim nVal As Integer = -1
            Dim tArray(tempit) As Double
            For i = index1 To index2
                nVal += 1
                tArray(nVal) = Samples(i).MyData.qt
            Next

            qval = Mod_Math.Array_FindMin(tArray)
            Findlow_qt = True

            Exit Function

        End Function

        ''' <summary>
        ''' Returns the average qt over the samples from Depth1 to Depth2, with the same index
        ''' lookup and failure rules as Findlow_qt.
        ''' </summary>
        Function Findaverage_qt(ByRef Depth1 As Double, ByRef Depth2 As Double, ByRef qval As Double) As Boolean


            Dim index1 As Integer = FindIndexAtDepth(Depth1)
            Dim index2 As Integer = FindIndexAtDepth(Depth2)
            If index1 < 0 Or index2 < 0 Then Exit Function
            If Me.Samples(index1).SBTn <= 0 Or Me.Samples(index2).SBTn <= 0 Then Exit Function

            '  build Array
            Dim tempit As Integer = index2 - index1
            Dim nVal As Integer = -1
            Dim tArray(tempit) As Double
            For i = index1 To index2
                nVal = nVal + 1
                tArray(nVal) = Samples(i).MyData.qt
            Next

            qval = Mod_Math.Array_FindAverage(tArray, -1)
            Findaverage_qt = True

            Exit Function

        End Function
        ''' <summary>
        ''' Writes one CPTlog element with the given ID: header values as child elements, then a
        ''' CPTlogSamples element holding each sample in index order.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As Xml.XmlWriter, ByRef ID As String)


            ' Refreshed from the upper bound before writing, so the stored figure is one less than
            ' the number of samples written.
            Me.Number_of_Samples = Me.Samples.GetUpperBound(0)

            x.WriteStartElement("CPTlog")
            x.WriteAttributeString("ID", ID)


            ' Global stuff
            x.WriteElementString("Name", Me.Name)
            Me.Number_of_Samples = Me.Samples.GetUpperBound(0)
            ' Numeric fields pass through implicit conversion to String in WriteElementString.
            x.WriteElementString("Number_of_Samples", Me.Number_of_Samples)
            x.WriteElementString("Test_Depth", Me.Test_Depth)
            x.WriteElementString("WaterDepth", Me.WaterDepth)
            x.WriteElementString("Units", Me.Units)
            x.WriteElementString("nKT", Me.nKT)
            x.WriteElementString("alpha", Me.alpha)

            x.WriteElementString("Maxfs", Me.Maxfs)
            x.WriteElementString("Maxqt", Me.Maxqt)
            x.WriteElementString("MaxU", Me.MaxU)
            x.WriteElementString("MinU", Me.MinU)


            x.WriteStartElement("CPTlogSamples")
            For i As Integer = 0 To Me.Samples.GetUpperBound(0)
                With Me.Samples(i)

                    ' Each sample writes its own element and receives its array index, so the
                    ' index order of Samples is preserved in the output.
                    .WriteToXML(x, i)
                End With
            Next

            x.WriteEndElement()

            x.WriteEndElement()
        End Sub

    End Class

End Module
End Namespace
