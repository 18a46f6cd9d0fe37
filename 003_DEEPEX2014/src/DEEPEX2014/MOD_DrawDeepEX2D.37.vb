' Draws the extra layers of a wall design section: undrained strength (Su) profiles beside the
' section, corrugated sheeting in section and plan, MSE failure planes with their pressure
' diagrams, and stone columns with an optional label. Each routine maps model coordinates to
' pixels from the screen origin (Xo, Yo or Zo) and a GraphSetting's Xmin/Ymax and ScaleX/ScaleY,
' then draws into the supplied Graphics. Pens made locally are disposed at the end of the routine,
' while pens, brushes and fonts passed in or shared at module level, such as MyFontSmall, stay
' with their owners. The line and stress diagrams are drawn by shared helpers such as DrawRTline
' and Draw_HorizontalValStresses_RTline.
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Partial Public Class DrawDeepEX2D

#Region "Subs"
        '------------------------------------------------------------------------------------
#Region "Struct SU Graph"

        ''' <summary>
        ''' Draws every Su profile linked to the design section as a small graph in the space left
        ''' of the first stage's wall. The graph shares the main section's elevation scale (SCLy)
        ''' and Y range, so profile elevations line up with the drawn soil. The width it uses is
        ''' written back through the ByRef MyWidth.
        ''' </summary>
        Public Shared Sub DrawSuGraphs(ByRef g As System.Drawing.Graphics, ByRef MyInfo As ProjectInformation, ByRef SCLy As Double, ByRef Ymax As Double,
                         ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef MyWidth As Integer,
                         ByRef MyGS As GraphSetting, ByRef DS As DesignSection, ByRef AddYtittle As Integer, ByRef P3 As Project3D_Deep)
            ' Any runtime error jumps to ErrorHandler at the end, so the sub ends without drawing
            ' the rest and without raising.
            On Error GoTo ErrorHandler
            ' Nothing is drawn when the section has no tags, or when none of the tags resolve to a
            ' profile (checked after the loop).
            If DS.SuProfileTags.Count = 0 Then Exit Sub
            Dim SU As New List(Of SuProfile)
            For Each S As String In DS.SuProfileTags
                ' Tags that match no profile in P3.SuProfiles return Nothing and are skipped
                ' rather than failing.
                Dim sP As SuProfile = SuProfile.ReturnFromTag(S, P3.SuProfiles)
                If Not sP Is Nothing Then SU.Add(sP)
            Next
            If SU.Count = 0 Then Exit Sub
            ' MinStep is both the major grid spacing and the rounding unit for the axis maximum:
            ' 1000 when UnitSystem is 1 or less, otherwise 50 scaled by the ratio of the two
            ' UnitConvert c factors.
            Dim MinStep As Double = 1000.0
            If DS.ProjectInfo.UnitSystem > 1 Then
                MinStep = 50 * MOD_UnitConversions.UnitConvert(1).c / MOD_UnitConversions.UnitConvert(DS.ProjectInfo.UnitSystem - 1).c
            End If
            Dim NewXmax As Double
            For Each S As SuProfile In SU
                NewXmax = Math.Max(NewXmax, S.ReturnMaxSu)
            Next
            ' The axis maximum is the largest Su of any profile, at least one MinStep, rounded up
            ' to the next whole MinStep. Example with MinStep 1000: a peak of 2300 gives 2300/1000
            ' = 2.3, Int = 2, so Xmax = 3000; a peak of exactly 2000 stays 2000.
            NewXmax = Math.Max(NewXmax, MinStep)
            If Not NewXmax / MinStep = Int(NewXmax / MinStep) Then NewXmax = (Int(NewXmax / MinStep) + 1) * MinStep
            NewXmax = NewXmax
            ' gt is a separate local setting for the Su graph, so the caller's MyGS is only read,
            ' never changed.
            Dim gt As GraphSetting
            gt.Xmax = NewXmax
            gt.Xmin = 0.0

            ' Major grid lines fall on each MinStep and minor ticks every fifth of it; e.g.
            ' MinStep 1000 gives ticks every 200.
            gt.MajorGridX = MinStep
            gt.MinorGridX = MinStep / 5

            gt.XaxisPen = New System.Drawing.Pen(Color.Black)
            gt.XaxisPen.Width = 1

            gt.UseAutoScale = False
            gt.MajorGridPenX = New System.Drawing.Pen(Color.DarkGray)
            gt.MajorGridPenX.Width = 1
            gt.MajorGridPenY = New System.Drawing.Pen(Color.LightGray)
            gt.MajorGridPenY.Width = 1
            gt.MinorGridPenX = New System.Drawing.Pen(Color.LightGray)
            gt.MinorGridPenX.Width = 1
            gt.MinorGridPenY = New System.Drawing.Pen(Color.DarkGray)
            gt.MinorGridPenY.Width = 1
            gt.LegendLocate = 3
            gt.ShowLegend = True
            gt.TickSizeX = 8
            gt.TickSizeY = 10
            gt.UseMajorGridX = True
            gt.UseMajorGridY = True
            gt.UseMajorTickX = True
            gt.UseMajorTickY = True
            gt.UseMinorGridX = False
            gt.UseMinorGridY = False
            gt.UseMinorTickX = True
            gt.UseMinorTickY = False
            ' Y is reversed so elevation falls toward the bottom of the screen, as in the section
            ' drawing.
            gt.ReverseY = True

            gt.Xtitle = "Su (" & DS.ProjectInfo.UnitC & ")"
            gt.ScaleY = SCLy
            gt.UseAutoScale = False
            gt.ReverseX = False
            ' The Y range is copied from the main graph so the same elevations map to the same
            ' pixel rows.
            gt.Ymax = MyGS.Ymax
            gt.Ymin = MyGS.Ymin
            gt.CustomLocateZeroX = True

            ' The graph's left edge sits 100 pixels right of the section's left boundary,
            ' converted to pixels with the main graph's X scale.
            Dim oX As Integer = Xo + ((DS.ProjectInfo.Left - MyGS.Xmin) * MyGS.ScaleX) + 100
            ' Width is a quarter of the pixel gap between the left boundary and the first stage's
            ' wall, less the 100-pixel offset, but at least 70. Example: a 500-pixel gap gives
            ' 0.25 * 400 = 100 pixels; a 300-pixel gap gives 50, raised to 70.
            MyWidth = Math.Max(70, 0.25 * ((DS.Staging(0).MyWall.X - DS.ProjectInfo.Left) * MyGS.ScaleX - 100))
            ' Vertical origin is the project top measured against Ymax with the section's Y scale.
            Dim oY As Integer = Yo + (MyInfo.Top - Ymax) * SCLy

            gt.CustomLocation.X = oX
            gt.CustomLocation.Y = oY
            ' Pixels per Su unit; with MyWidth 100 and Xmax 3000, each Su unit is 0.0333 pixels.
            gt.ScaleX = MyWidth / (gt.Xmax - gt.Xmin)
            ' The Su axis is drawn above the graph origin, 40 pixels plus the extra title offset
            ' passed in by the caller.
            DrawXAxis(g, oX, oY - 40 - AddYtittle, gt, MyFontTitle, MyFont)

            For Each S As SuProfile In SU
                Dim iMax As Integer = S.PT.Count - 1
                ' A profile with no points has iMax = -1 and is skipped.
                If iMax < 0 Then Continue For
                Dim X(iMax), y(iMax) As Double
                For i As Integer = 0 To iMax
                    y(i) = S.PT(i).EL
                    X(i) = S.PT(i).Su
                Next
                ' Each profile is drawn as a line through its (Su, elevation) points using drawing
                ' setting 41 and the Su graph's own X scale.
                Draw_NewSingleArrayGraph(g, X, y, 1.0, gt, DrawResultsSettings(41), gt.ScaleX, oX, Xo, Yo,
                                False, "", 0, Brushes.Black, False, gt, 2, MyFont)
            Next
            ' Only the pens created here are disposed; the caller's fonts and Graphics remain in
            ' use.
            gt.XaxisPen.Dispose()
            gt.MajorGridPenX.Dispose()
            gt.MajorGridPenY.Dispose()
            gt.MinorGridPenX.Dispose()
            gt.MinorGridPenY.Dispose()

ErrorHandler:
        End Sub

#End Region
        '------------------------------------------------------------------------------------
        Public Shared Sub DrawCorrugatedSheetingSection(ByRef g As System.Drawing.Graphics, ByRef MyX1 As Double, ByRef MyY1 As Double, ByRef c As CorrugatedSheeting, ByRef SCLXdx As Double, ByRef SCLYdx As Double,
                                  IsReverse As Boolean, ByRef MyPEN As Pen, ByRef MyB As Brush,
                                  ByRef MinW As Integer, ByRef MyW As Integer)
            ' Draws one corrugated sheeting profile in section as a filled, outlined polygon, then
            ' bolt marks for the trapezoid type. IsReverse mirrors the shape: the outline starts
            ' at MyX1 + MyW and widths are measured leftward instead of rightward.
            Dim d As New Drawing2D.GraphicsPath

            Dim P() As PointF
            ' Type 1 builds an 8-point channel outline and type 0 an 18-point zigzag outline; any
            ' other type leaves P as Nothing and nothing is drawn.
            Select Case c.Type
                Case 1  'Trapezoid
                    ReDim P(7)
                    If IsReverse Then
                        P(0).X = MyX1 + MyW
                        P(0).Y = MyY1
                        ' The flange width is never drawn narrower than MinW pixels, so small
                        ' sheets stay visible.
                        P(1).X = P(0).X - Math.Max(MinW, c.SideFlangeH * SCLXdx)
                        P(1).Y = P(0).Y

                        P(2).X = P(1).X
                        P(2).Y = P(1).Y + c.tSkin * SCLYdx
                        ' The skin thickness across X is at least 2 pixels; thickness in Y uses
                        ' SCLYdx with no minimum.
                        P(3).X = P(0).X - Math.Max(2, c.tSkin * SCLXdx)
                        P(3).Y = P(2).Y
                        P(4).X = P(3).X
                        ' Outline order for the trapezoid: top flange, down by tSkin, in to the
                        ' web, down to depth b minus tSkin, out along the bottom flange, down to
                        ' b, and back to the anchor X.
                        P(4).Y = P(0).Y + (c.b - c.tSkin) * SCLYdx

                        P(5).X = P(1).X
                        P(5).Y = P(4).Y
                        P(6).X = P(5).X
                        P(6).Y = P(0).Y + c.b * SCLYdx
                        P(7).X = P(0).X
                        P(7).Y = P(6).Y
                    Else
                        P(0).X = MyX1
                        P(0).Y = MyY1
                        P(1).X = MyX1 + Math.Max(MinW, c.SideFlangeH * SCLXdx)
                        P(1).Y = P(0).Y

                        P(2).X = P(1).X
                        P(2).Y = P(1).Y + c.tSkin * SCLYdx
                        P(3).X = MyX1 + Math.Max(2, c.tSkin * SCLXdx)
                        P(3).Y = P(2).Y
                        P(4).X = P(3).X
                        P(4).Y = P(0).Y + (c.b - c.tSkin) * SCLYdx

                        P(5).X = P(1).X
                        P(5).Y = P(4).Y
                        P(6).X = P(5).X
                        P(6).Y = P(0).Y + c.b * SCLYdx
                        P(7).X = P(0).X
                        P(7).Y = P(6).Y
                    End If

                Case 0  'Zee
                    ReDim P(17)
                    ' s1 splits the depth between the two flanges into four equal steps for the
                    ' zigzag. Example: b = 600 and SideFlangeH = 100 give s1 = (600 - 200) / 4 =
                    ' 100.
                    Dim s1 As Double = (c.b - 2 * c.SideFlangeH)
                    s1 = s1 / 4
                    If IsReverse Then
                        P(0).X = MyX1 + MyW
                        P(0).Y = MyY1
                        P(1).X = P(0).X - Math.Max(MinW, c.SideFlangeH * SCLXdx)
                        P(1).Y = P(0).Y
                        P(2).Y = P(1).Y + c.tSkin * SCLYdx
                        P(2).X = P(1).X
                        P(3).X = P(0).X - Math.Max(2, c.tSkin * SCLXdx)
                        P(3).Y = P(2).Y
                        P(4).X = P(3).X
                        P(4).Y = P(0).Y + c.SideFlangeH * SCLYdx

                        P(5).X = P(1).X
                        ' The zigzag alternates between the flange edge (P1.X) and the web face
                        ' (P3.X) at one, two and three steps of s1 below P2.
                        P(5).Y = P(2).Y + s1 * SCLYdx
                        P(6).X = P(3).X
                        P(6).Y = P(2).Y + 2 * s1 * SCLYdx
                        P(7).X = P(1).X
                        P(7).Y = P(2).Y + 3 * s1 * SCLYdx

                        P(8).X = P(3).X
                        P(8).Y = MyY1 + (c.b - c.SideFlangeH) * SCLYdx
                        P(9).X = P(3).X
                        P(9).Y = P(0).Y + (c.b - c.tSkin) * SCLYdx
                        P(10).X = P(1).X
                        P(10).Y = P(9).Y
                        P(11).X = P(1).X
                        P(11).Y = MyY1 + c.b * SCLYdx
                        P(12).X = P(0).X
                        P(12).Y = P(11).Y
                        P(13).X = P(0).X
                        P(13).Y = P(8).Y

                        ' P13 to P17 return up the outline toward the anchor, stepping by the skin
                        ' width so the closed path reaches P0 again.
                        P(14).Y = P(7).Y
                        P(14).X = P(7).X + Math.Max(2, c.tSkin * SCLXdx)
                        P(15).Y = P(6).Y
                        P(15).X = P(0).X
                        P(16).Y = P(5).Y
                        P(16).X = P(14).X
                        P(17).Y = P(4).Y
                        P(17).X = P(0).X
                    Else
                        P(0).X = MyX1
                        P(0).Y = MyY1
                        P(1).X = MyX1 + Math.Max(MinW, c.SideFlangeH * SCLXdx)
                        P(1).Y = P(0).Y
                        P(2).Y = P(1).Y + c.tSkin * SCLYdx
                        P(2).X = P(1).X
                        P(3).X = MyX1 + Math.Max(2, c.tSkin * SCLXdx)
                        P(3).Y = P(2).Y
                        P(4).X = P(3).X
                        P(4).Y = P(0).Y + c.SideFlangeH * SCLYdx

                        P(5).X = P(1).X
                        P(5).Y = P(2).Y + s1 * SCLYdx
                        P(6).X = P(3).X
                        P(6).Y = P(2).Y + 2 * s1 * SCLYdx
                        P(7).X = P(1).X
                        P(7).Y = P(2).Y + 3 * s1 * SCLYdx

                        P(8).X = P(3).X
                        P(8).Y = MyY1 + (c.b - c.SideFlangeH) * SCLYdx
                        P(9).X = P(3).X
                        P(9).Y = P(0).Y + (c.b - c.tSkin) * SCLYdx
                        P(10).X = P(1).X
                        P(10).Y = P(9).Y
                        P(11).X = P(1).X
                        P(11).Y = MyY1 + c.b * SCLYdx
                        P(12).X = P(0).X
                        P(12).Y = P(11).Y
                        P(13).X = P(0).X
                        P(13).Y = P(8).Y

                        P(14).Y = P(7).Y
                        ' In the non-reversed case the return step goes left of the flange edge,
                        ' the mirror of the reversed case's step to the right.
                        P(14).X = P(7).X - Math.Max(2, c.tSkin * SCLXdx)
                        P(15).Y = P(6).Y
                        P(15).X = P(0).X
                        P(16).Y = P(5).Y
                        P(16).X = P(14).X
                        P(17).Y = P(4).Y
                        P(17).X = P(0).X
                    End If

            End Select
            ' AddLines plus CloseFigure joins the last point back to P0 so FillPath paints the
            ' whole profile.
            If Not P Is Nothing Then
                d.AddLines(P)
                d.CloseFigure()
                g.FillPath(MyB, d)

                g.DrawPath(MyPEN, d)
                d.Dispose()
                ' Bolt size in pixels, converted to Integer; bolts under 2 pixels are not drawn.
                Dim MyD As Integer = c.MyBolt.Diam * SCLXdx
                If MyD < 2 Then Exit Sub
                Select Case c.Type
                    Case 1
                        Dim x As Integer
                        If Not IsReverse Then
                            ' Offsets the square by half a diameter so its centre lies BoltDist
                            ' from the anchor edge, to the right normally and to the left when
                            ' reversed.
                            x = P(0).X + (c.BoltDist - c.MyBolt.Diam * 0.5) * SCLXdx
                        Else
                            x = P(0).X - (c.BoltDist + c.MyBolt.Diam * 0.5) * SCLXdx
                        End If
                        ' Two square bolt marks: one just inside the top flange at P2.Y, one
                        ' ending at the inner face of the bottom flange (P5.Y minus the bolt
                        ' size). Type 0 draws no bolts.
                        g.FillRectangle(Brushes.Black, CSng(x), P(2).Y, CSng(MyD), CSng(MyD))
                        g.FillRectangle(Brushes.Black, CSng(x), P(5).Y - MyD, CSng(MyD), CSng(MyD))

                    Case 0

                End Select
            Else
                d.Dispose()
            End If
        End Sub
        Public Shared Sub DrawCorrugatedSheetingSectionPlan(ByRef g As System.Drawing.Graphics, ByRef MyX1 As Double, ByRef MyY1 As Double, ByRef c As CorrugatedSheeting, ByRef MyI As ProjectInformation, ByRef SCL As Double,
                                      IsReverse As Boolean, ByRef MyPEN As Pen, ByRef MyB As Brush,
                                      ByRef MinW As Integer, ByRef MyW As Integer, ByRef THETA As Double)
            ' Draws a sheeting piece in plan as the same 8-vertex channel outline for both types 0
            ' and 1, with L as its length, optionally rotated.
            Dim d As New Drawing2D.GraphicsPath

            Dim P() As PointF
            Dim x(), y() As Double

            Select Case c.Type
                Case 1, 0  'Trapezoid,Zee
                    ReDim P(7) : ReDim x(7) : ReDim y(7)
                    x(0) = 0.0
                    ' Outline vertices are built in model units about the origin (0,0), each
                    ' dimension scaled by MyI.ConvDX before any pixel scaling.
                    x(1) = c.SideFlangeH * MyI.ConvDX
                    x(2) = x(1) : x(3) = c.tSkin * MyI.ConvDX
                    x(4) = x(3) : x(5) = x(1) : x(6) = x(1) : x(7) = x(0)

                    y(0) = 0.0 : y(1) = 0.0
                    y(2) = c.tSkin * MyI.ConvDX
                    y(3) = y(2)
                    y(4) = (c.L - c.tSkin) * MyI.ConvDX : y(5) = y(4)
                    y(6) = c.L * MyI.ConvDX : y(7) = y(6)

            End Select
            ' THETA is in degrees; when non-zero, it is converted to radians, passed through RAD,
            ' and all vertices are rotated together about the origin.
            If Not THETA = 0.0 Then
                Dim Ra As Double = THETA * Math.PI / 180.0
                Dim x0 As Double = 0.0 : Dim y0 As Double = 0.0
                Dim ARA As Double = RAD(Ra)
                Rotate_CoordinatesMult(x, y, x0, y0, ARA)
            End If
            Dim Xp As Integer = MyX1 + x(0) * SCL
            Dim Yp As Integer = MyY1 - y(0) * SCL
            Dim pP(7) As Point
            ' Screen Y subtracts because model Y increases upward while pixel rows increase
            ' downward.
            For i As Integer = 0 To x.GetUpperBound(0)
                pP(i).X = MyX1 + x(i) * SCL
                pP(i).Y = MyY1 - y(i) * SCL
            Next
            d.AddLines(pP)
            d.CloseFigure()
            g.FillPath(MyB, d)
            g.DrawPath(MyPEN, d)
            d.Dispose()


        End Sub

        ''' <summary>
        ''' Draws the MSE failure planes for stage MyN with a dashed grey pen, plus the pressure
        ''' diagrams chosen in MyDrawResults. Each MSE_Has* list holds the stage numbers that have
        ''' lines; the index of MyN there selects the matching entries in the parallel line lists.
        ''' </summary>
        Public Shared Sub DrawMSELinesAndPressures(ByRef g As System.Drawing.Graphics, ByRef MyN As Integer,
                                           ByRef W As WallResults, ByRef MyDrawResults() As Boolean,
                                           ByRef SHOW_TOE_FS As Boolean, SHOW_BEARING_LINES As Boolean,
                                           ByRef MyG As GraphSetting, ByRef DS As DesignSection,
                                           ByRef Xo As Integer, ByRef Yo As Integer,
                                           ByRef GR As GraphSettingArrays)
            ' Nothing is drawn, and no pen is created, unless at least one of the two options is
            ' on.
            If SHOW_TOE_FS = False And SHOW_BEARING_LINES = False Then Exit Sub
            Dim dshPEN As New Pen(Brushes.DarkGray) : dshPEN.DashStyle = Drawing2D.DashStyle.Dash
            Dim MyC As Integer = 0

            'draw sliding failure planes
            Dim index As Integer
            If SHOW_TOE_FS Then
                ' IndexOf returns -1 when this stage has no sliding lines, which skips all
                ' sliding-plane drawing.
                index = W.MSE_HasLines.IndexOf(MyN)
                If index >= 0 Then
                    DrawRTline(g, W.MSE_BackLine(index), MyG, Xo, Yo, dshPEN)
                    DrawMSEBackLinePressures(g, W.MSE_BackLine(index), MyN, MyDrawResults, MyG, Xo, Yo, GR)
                End If
                ' The sliding base line and its vertical diagrams are drawn only when the stage
                ' has no bearing lines; otherwise the bearing base line drawn below takes that
                ' place.
                If W.MSE_HasLinesBearing.IndexOf(MyN) < 0 Then   'we get sv, sx etc from bearing lines for combined failure analysis
                    If SHOW_BEARING_LINES Then
                        If index >= 0 Then
                            DrawRTline(g, W.MSE_BaseLine(index), MyG, Xo, Yo, dshPEN)
                            ' 270 degrees in radians (3π/2), the direction used for the vertical
                            ' diagrams along the base line.
                            Dim Angle As Double = 270.0 * Math.PI / 180.0
                            If MyDrawResults(2) Then
                                MyC = 0
                                ' Option 2 plots the base line's sve values and option 7 its qy
                                ' values, both with the X scale of result graph 0.
                                Draw_VerticalParameter_RT_Line(g, MyN, W.MSE_BaseLine(index), MyG, GR.MyGR(MyC).ScaleX, Xo, Yo, Angle, Pens.Black, MyFontSmall, Brushes.Black, Brushes.Black, W.MSE_BaseLine(index).sve, False)
                            End If
                            If MyDrawResults(7) Then
                                MyC = 0
                                Draw_VerticalParameter_RT_Line(g, MyN, W.MSE_BaseLine(index), MyG, GR.MyGR(MyC).ScaleX, Xo, Yo, Angle, Pens.Red, MyFontSmall, Brushes.Black, Brushes.Black, W.MSE_BaseLine(index).qy, False)
                            End If
                        End If
                    End If
                End If
            End If


            If SHOW_BEARING_LINES Then
                'draw base line failure planes
                Dim i4 As Integer = W.MSE_HasLinesBearing.IndexOf(MyN)
                If i4 >= 0 Then
                    DrawRTline(g, W.MSE_BaseLine_Bearing(i4), MyG, Xo, Yo, dshPEN)
                End If
                'draw pressures along back of failure plane
                If SHOW_TOE_FS = False And i4 >= 0 Then
                    ' Back-line pressures for the bearing case are drawn only when the sliding
                    ' case is off, so one back line's pressures are shown, not two overlapping
                    ' sets.
                    DrawMSEBackLinePressures(g, W.MSE_BackLine_Bearing(i4), MyN, MyDrawResults, MyG, Xo, Yo, GR)
                End If

                'draw bearing line
                If i4 >= 0 Then
                    DrawRTline(g, W.MSE_BackLine_Bearing(i4), MyG, Xo, Yo, dshPEN)
                    Dim Angle As Double = 270.0 * Math.PI / 180.0
                    If MyDrawResults(2) Then
                        MyC = 0
                        ' For bearing lines, option 2 plots st instead of sve.
                        Draw_VerticalParameter_RT_Line(g, MyN, W.MSE_BaseLine_Bearing(i4), MyG, GR.MyGR(MyC).ScaleX, Xo, Yo, Angle, Pens.Black, MyFontSmall, Brushes.Black, Brushes.Black, W.MSE_BaseLine_Bearing(i4).st, False)
                    End If
                    If MyDrawResults(7) Then
                        MyC = 0
                        Draw_VerticalParameter_RT_Line(g, MyN, W.MSE_BaseLine_Bearing(i4), MyG, GR.MyGR(MyC).ScaleX, Xo, Yo, Angle, Pens.Red, MyFontSmall, Brushes.Black, Brushes.Black, W.MSE_BaseLine_Bearing(i4).qy, False)
                    End If
                End If
            End If
            dshPEN.Dispose()

        End Sub
        ''' <summary>
        ''' Draws the selected horizontal stress diagrams along one back line r, each with its own
        ''' colour, all using the X scale of result graph 0.
        ''' </summary>
        Public Shared Sub DrawMSEBackLinePressures(ByRef g As System.Drawing.Graphics, ByRef r As RT_Line, ByRef MyN As Integer,
                           ByRef MyDrawResults() As Boolean, ByRef MyG As GraphSetting,
                           ByRef Xo As Integer, ByRef Yo As Integer, ByRef GR As GraphSettingArrays)
            Dim MyC As Integer
            ' Option 0 passes sxi and sxj, so the diagram can vary between the line's two ends.
            If MyDrawResults(0) Then
                MyC = 0 : Draw_HorizontalValStresses_RTline(r, MyN, g, MyG, MyG.ScaleX, MyG.ScaleY,
                                                    GR.MyGR(MyC).ScaleX, Pens.Black, MyFontSmall, Brushes.Black, Brushes.Yellow, Xo, Yo, r.sxi, r.sxj)
            End If
            ' Options 7, 6 and 23 pass the same value for both ends (qx, up, EQx), drawing a
            ' uniform diagram along the line.
            If MyDrawResults(7) Then Draw_HorizontalValStresses_RTline(r, MyN, g, MyG, MyG.ScaleX, MyG.ScaleY,
                                                    GR.MyGR(MyC).ScaleX, Pens.DarkOrange, MyFontSmall, Brushes.DarkOrange, Brushes.Yellow, Xo, Yo, r.qx, r.qx)
            If MyDrawResults(6) Then Draw_HorizontalValStresses_RTline(r, MyN, g, MyG, MyG.ScaleX, MyG.ScaleY,
                                                     GR.MyGR(MyC).ScaleX, Pens.DarkBlue, MyFontSmall, Brushes.DarkBlue, Brushes.Yellow, Xo, Yo, r.up, r.up)

            If MyDrawResults(23) Then Draw_HorizontalValStresses_RTline(r, MyN, g, MyG, MyG.ScaleX, MyG.ScaleY,
                                                 GR.MyGR(MyC).ScaleX, Pens.Red, MyFontSmall, Brushes.Black, Brushes.Yellow, Xo, Yo, r.EQx, r.EQx)

        End Sub
        ''' <summary>
        ''' Draws a stone column by building the ground surface arrays for stage MyN and handing
        ''' them to the column's zone, which draws itself with the project soils.
        ''' </summary>
        Public Shared Sub DrawStoneColumn(ByRef gr As Graphics, ByRef MyN As Integer, ByRef MyG As GraphSetting,
                                  ByRef Xo As Integer, ByRef Zo As Integer, ByRef o As StoneColumn, ByRef DS As DesignSection,
                                  ByRef P3 As Project3D_Deep)
            Dim topSurface(), botSurface() As Double
            ' Fills topSurface and botSurface for this stage; the zone uses them to bound what it
            ' draws.
            DS.SetGroundSurfaceArray(MyN, topSurface, botSurface, False)
            Dim hatchstyle As Integer = 0
            Dim hatchSt As Double = o.ReturnHatchStyle()
            o.MyZone.Draw(gr, MyN, MyG, Xo, Zo, P3.Soils, False, 0.0, topSurface, botSurface, hatchstyle)    'hatchstyle is changed within zone seg watre
        End Sub
        ''' <summary>
        ''' Writes a label under a stone column: the soil name at stage MyN, a slash, o.S rounded to
        ''' three decimals (1.23456 gives 1.235), and the length unit.
        ''' </summary>
        Public Shared Sub DrawStoneColumnAssumptions(ByRef gr As Graphics, ByRef MyN As Integer, ByRef MyG As GraphSetting,
                                  ByRef Xo As Integer, ByRef Zo As Integer, ByRef o As StoneColumn, ByRef DS As DesignSection,
                                        ByRef SL As List(Of Soil))
            ' The label appears only when the module-level Show_Assumptions flag is set and the
            ' column is at least 8 pixels wide, so labels do not crowd thin columns.
            If Show_Assumptions = False Then Exit Sub
            If o.D * MyG.ScaleX < 8 Then Exit Sub
            ' Text starts at the column's left edge, x minus half the diameter, converted to
            ' pixels.
            Dim a1 As Single = Xo + ((o.x - MyG.Xmin - o.D / 2) * MyG.ScaleX)
            ' Text sits 2 pixels below the pixel row of elevation o.z - o.L.
            Dim a2 As Single = Zo + (MyG.Ymax - o.z + o.L) * MyG.ScaleY + 2
            Try
                ' Any exception in the lookup or drawing, such as a soil index outside SL, is
                ' caught and the label is silently left out.
                Dim MyI As Integer = o.MyZone.GetSoilIndexAtStage(MyN, 1.0)
                Dim sx As String = SL(MyI).Name & "/" & Math.Round(o.S, 3) & DS.ProjectInfo.UnitL
                gr.DrawString(sx, MyFontSmall, Brushes.Black, a1, a2)
            Catch ex As Exception

            End Try
        End Sub
        '------------------------------------------------------------------------------------

#End Region
    End Class
End Module
End Namespace
