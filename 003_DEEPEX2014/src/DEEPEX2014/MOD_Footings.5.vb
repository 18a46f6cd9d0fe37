' Draws a footing in plan view and the overlays that go with it. Every world point (x, y) maps to
' a pixel with X = Xo + (x - Xmin)*SCLP and Y = Yo + (Ymax - y)*SCLP, so y grows upward on screen.
' For example, with Xo=50, Yo=30, Xmin=0, Ymax=10 and SCLP=20, the point (2,3) lands at (90,170).
' DrawPlan draws the outline first, then a marker rectangle, piles, springs, the name and the
' loads, and after those the reactions, strips, bars and punching lines. Later layers paint over
' earlier ones. The load helpers build their shapes through the shared closed-path builder, and
' DrawShadeMeasur draws a colour legend. DrawFullAreaLoads draws full-area pressures along a
' section at mid-height.
Namespace DEEPEX2014
Partial Module MOD_Footings


    Partial Class Footing








        Public Overloads Sub DrawPlan(ByRef g As Graphics, ByRef Fcolor As Color, ByRef MyN As Int32, ByRef MyG As GraphSetting, ByRef MyXo As Int32, ByRef MyYo As Int32, ByRef SCLP As Double, ByRef ShowLoads As Boolean, ByRef ShowName As Boolean, ByRef MyI As ProjectInformation, OptDrawMesh As Boolean,
                           ByRef MySlabFEMresults As Int32, ByRef DS As DesignSection,
                                          ByRef LAT_RES As Int32,
                                          OptShowStrips As Boolean,
                                          OptShowBotReinf As Boolean, OptShowTopReinf As Boolean, ByRef MyStripResultVisible As Int32, OptShowReinfNames As Boolean, Optional OptShowLoadReactions As Boolean = False)
            Dim i As Int32
            ' The activity flag is read at an index clamped to the last entry of IsActive. The X/Y
            ' load totals further down are still indexed with the unclamped MyN.
            Dim ii As Int32 = Math.Min(MyN, IsActive.GetUpperBound(0))
            Dim XS() As Int32
            Dim YS() As Int32

            Dim MySB As New SolidBrush(Fcolor)
            Dim PN As New Pen(Color.Black)
            Dim FactorS As Double = 10
            ' An inactive case gets a gray dashed outline. Without an active case, no fill, piles
            ' or loads are drawn.
            If IsActive(ii) = False Then
                PN.Color = Color.Gray
                PN.DashStyle = Drawing2D.DashStyle.Dash
            End If
            Dim x1(), y1() As Double
            GeneratePathPTS(x1, y1, True, False)

            Dim wallX As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
            ' Each point is joined to the next one, and a final segment closes the polygon back to
            ' point 0. The outline therefore needs no repeated end point.
            Dim NP As Int32 = x1.GetUpperBound(0)
            ReDim XS(NP)
            ReDim YS(NP)
            i = 0
            XS(i) = MyXo + (x1(i) - MyG.Xmin) * SCLP
            YS(i) = MyYo + (MyG.Ymax - y1(i)) * SCLP
            For i = 1 To XS.GetUpperBound(0)
                XS(i) = MyXo + (x1(i) - MyG.Xmin) * SCLP
                YS(i) = MyYo + (MyG.Ymax - y1(i)) * SCLP
                wallX.AddLine(XS(i - 1), YS(i - 1), XS(i), YS(i))
            Next i
            i = XS.GetUpperBound(0)
            XS(i) = MyXo + (x1(i) - MyG.Xmin) * SCLP
            YS(i) = MyYo + (MyG.Ymax - y1(i)) * SCLP
            wallX.AddLine(XS(i), YS(i), XS(0), YS(0))


            ' The fill happens before the outline so that the outline stays visible on top of it.
            If IsActive(ii) = True Then g.FillPath(MySB, wallX)
            g.DrawPath(PN, wallX)


            ' The arrays and the path are reused for a second shape. Reset drops the outline
            ' figures so the next DrawPath does not redraw them.
            ReDim x1(3)
            ReDim y1(3)
            ReDim YS(3)
            ReDim XS(3)
            wallX.Reset()

            ' This is a smaller rectangle whose sides are Bx and By divided by FactorS. For
            ' example, Bx=4 gives x ± 0.2, a rectangle 0.4 wide. Its corners run (+,-), (-,-),
            ' (-,+), (+,+) around the centre.
            x1(0) = Me.x + Me.Bx / (2 * FactorS)
            x1(1) = Me.x - Me.Bx / (2 * FactorS)
            x1(2) = x1(1)
            x1(3) = x1(0)

            y1(0) = Me.y - Me.By / (2 * FactorS)
            y1(1) = y1(0)
            y1(2) = Me.y + Me.By / (2 * FactorS)
            y1(3) = y1(2)

            ' The corners are turned about the footing centre by THETA, which is in degrees and
            ' converted to radians. A zero angle skips the rotation.
            If (THETA <> 0) Then Rotate_CoordinatesMult(x1, y1, Me.x, Me.y, THETA * Math.PI / 180.0)

            i = 0
            XS(i) = MyXo + (x1(i) - MyG.Xmin) * SCLP
            YS(i) = MyYo + (MyG.Ymax - y1(i)) * SCLP
            For i = 1 To 3
                XS(i) = MyXo + (x1(i) - MyG.Xmin) * SCLP
                YS(i) = MyYo + (MyG.Ymax - y1(i)) * SCLP
                wallX.AddLine(XS(i - 1), YS(i - 1), XS(i), YS(i))
            Next i
            i = 3
            XS(i) = MyXo + (x1(i) - MyG.Xmin) * SCLP
            YS(i) = MyYo + (MyG.Ymax - y1(i)) * SCLP
            wallX.AddLine(XS(i), YS(i), XS(0), YS(0))

            g.DrawPath(PN, wallX)

            ' Piles are drawn only for an active case. Restraint springs below are drawn either
            ' way.
            If Piles.Count > 0 And IsActive(ii) = True Then
                For i = 0 To Piles.Count - 1
                    Piles(i).Draw(g, MyG, ii, MyXo, MyYo, MyI, Project3D, THETA, True)
                Next i
            End If

            For i = 0 To RestrainSlabSprings.Count - 1
                RestrainSlabSprings(i).Draw(g, MyG, ii, MyXo, MyYo, MyI, THETA)
            Next i

            Dim TXT As String
            Dim Pf As Drawing.SizeF

            MySB.Color = Color.Red

            Dim MyFontMD As New Drawing.Font("Verdana", 10)

            ' The name is centred on the footing's x by shifting it left by half its measured
            ' width, and it sits 25 px above the centre point.
            If ShowName = True Then
                Dim XP As Int32 = MyXo + (x - MyG.Xmin) * SCLP
                Dim YP As Int32 = MyYo + (MyG.Ymax - y) * SCLP - 25

                If IsActive(ii) = False Then
                    MySB.Color = Color.Gray
                End If

                TXT = Name
                Pf = g.MeasureString(TXT, MyFontMD)

                i = (Pf.Width / 2)
                ' An empty name is drawn as a single space. The width has already been measured
                ' from the empty text, so the shift is zero.
                If TXT = "" Then TXT = " "
                g.DrawString(TXT, MyFontMD, MySB, XP - i, YP)

            End If

            If ShowLoads = True And IsActive(ii) = True Then

                ' LoadingMode 0 writes one rounded P value below and right of the centre. Any
                ' other mode draws one leader per load group for each direction that has a nonzero
                ' total.
                If LoadingMode = 0 Then


                    '''''''''''''' Loads
                    Dim XP As Int32 = MyXo + (x - MyG.Xmin) * SCLP + 5
                    Dim YP As Int32 = MyYo + (MyG.Ymax - y) * SCLP + 15

                    If IsActive(ii) = False Then
                        MySB.Color = Color.Gray
                    End If

                    TXT = "P= " & Math.Round(P(ii), 2) & " " & MyI.UnitF


                    Pf = g.MeasureString(TXT, MyFontMD)

                    i = (Pf.Width / 2)
                    g.DrawString(TXT, MyFontMD, MySB, XP - i, YP)



                Else


                    Dim Q1, Q2 As Double
                    For Each L As LoadGroup In MyLoads
                        Dim Coord As New Node3D
                        ' XS(0)/YS(0) are reused here as the pixel position of the group's anchor
                        ' point.
                        Coord = GetLoadGroupPlanCoordianate(L)
                        XS(0) = MyXo + (Coord.X - MyG.Xmin) * SCLP
                        YS(0) = MyYo + (MyG.Ymax - Coord.Y) * SCLP
                        If (L.TotalLoadXmax IsNot Nothing) Then
                            ' The larger of |max| and |min| sets the arrow size, and the side it
                            ' came from sets the direction: 0 for max, π for min. For example,
                            ' Xmax=3 and Xmin=-5 give Q1=5 and Q2=π. When the magnitudes are
                            ' equal, a negative min turns the arrow to π.
                            If (Math.Abs(L.TotalLoadXmax(MyN)) > Math.Abs(L.TotalLoadXmin(MyN))) Then
                                Q1 = Math.Abs(L.TotalLoadXmax(MyN))
                                Q2 = 0
                            ElseIf (Math.Abs(L.TotalLoadXmax(MyN)) < Math.Abs(L.TotalLoadXmin(MyN))) Then
                                Q1 = Math.Abs(L.TotalLoadXmin(MyN))
                                Q2 = Math.PI
                            Else
                                Q1 = Math.Abs(L.TotalLoadXmax(MyN))
                                If (L.TotalLoadXmin(MyN) < 0) Then
                                    Q2 = Math.PI
                                Else
                                    Q2 = 0
                                End If
                            End If
                            If Q1 <> 0 Then
                                DrawLeaderFrom(g, XS(0), YS(0), 25, Q2, 5, 0, Math.Round(Q1, Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF, Pens.Red, MyFontMedium, 0)
                            End If
                        End If
                        If (L.TotalLoadYmax IsNot Nothing) Then
                            ' The Y direction uses the same rule, with π/2 for the max side and
                            ' 3π/2 for the min side.
                            If (Math.Abs(L.TotalLoadYmax(MyN)) > Math.Abs(L.TotalLoadYmin(MyN))) Then
                                Q1 = Math.Abs(L.TotalLoadYmax(MyN))
                                Q2 = Math.PI / 2
                            ElseIf (Math.Abs(L.TotalLoadYmax(MyN)) < Math.Abs(L.TotalLoadYmin(MyN))) Then
                                Q1 = Math.Abs(L.TotalLoadYmin(MyN))
                                Q2 = 3 * Math.PI / 2
                            Else
                                Q1 = Math.Abs(L.TotalLoadYmax(MyN))
                                If (L.TotalLoadYmin(MyN) < 0) Then
                                    Q2 = 3 * Math.PI / 2
                                Else
                                    Q2 = Math.PI / 2
                                End If
                            End If
                            If Q1 <> 0 Then
                                DrawLeaderFrom(g, XS(0), YS(0), 25, Q2, 5, 0, Math.Round(Q1, Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF, Pens.Red, MyFontMedium, 0)
                            End If
                        End If
                    Next

                End If


                ' Area and linear loads are drawn in both loading modes, but only when loads are
                ' shown and the case is active.
                DrawAreaLoads(g, Color.OrangeRed, MyN, MyG, MyXo, MyYo, SCLP)
                DrawLinearLoads(g, Color.DarkGreen, MyN, MyG, MyXo, MyYo, SCLP)
            End If


            ' Reactions appear only once the design section is calculated. Their size comes from
            ' the scale returned for this case, and the pen is disposed right after use.
            If DS.IsCalculated = True Then
                Dim MySF As Double = ReturnPlanReactScale(MyN)
                Dim MyPNRF As New Pen(Brushes.Black, 2)
                DrawAllPlanReactions(g, MyN, MyG, MyXo, MyYo, LAT_RES, MyPNRF, MySF, MyI, DrawHelicalPileResults.ShowLocalReactions)
                MyPNRF.Dispose()
            End If


            If OptShowStrips = True Then
                DrawSlabStipsBasic(g, MyG, MyXo, MyYo)
                ' Strip results are added on top of the strip outlines only when a result type
                ' above zero is selected.
                If MyStripResultVisible > 0 Then
                    DrawSlabStripResults(MyN, MyStripResultVisible, g, MyG, MyXo, MyYo, DS)

                End If
            End If

            If OptShowBotReinf = True Then
                DrawBotRebars3D(g, MyG, MyXo, MyYo, Color.DarkGreen)
                ' Bottom bar names follow the ShowReinforcementNames member, while top bar names
                ' follow the OptShowReinfNames argument.
                If ShowReinforcementNames = True Then DrawBotRebars3Dname(g, MyG, MyXo, MyYo, Brushes.DarkGreen)

            End If

            If OptShowTopReinf = True Then
                DrawTopRebars3D(g, MyG, MyXo, MyYo, Color.Black)
                If OptShowReinfNames = True Then DrawTopRebars3Dname(g, MyG, MyXo, MyYo, Brushes.Black)

            End If
            ' Punching-shear lines are drawn last and receive the tension-only flag as given.
            If ShowPunchingChecks = True Then
                DrawPunchingShearLines(g, MyG, MyXo, MyYo, Color.Red, MyN, ShowPunchingChecksTensionOnly)
            End If

            ' Only the objects created in this method are disposed here. The shared MyFontMedium
            ' and the stock pens and brushes are left alone.
            MySB.Dispose()
            PN.Dispose()
            MyFontMD.Dispose()
            wallX.Dispose()

        End Sub

        ''' <summary>
        ''' Maps the points to pixels with the same plan transform and joins them in order, with a
        ''' closing segment back to the first point. The caller owns the returned path and disposes
        ''' it. With one point, only a zero-length closing segment is added.
        ''' </summary>
        Public Shared Function CreateClosedGraphicsPathFromXYarray(ByRef x1() As Double, ByRef y1() As Double, ByRef MyG As GraphSetting, ByRef MyXo As Int32, ByRef MyYo As Int32, ByRef SCLP As Double) As Drawing2D.GraphicsPath
            Dim wallX As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
            Dim NP As Int32 = x1.GetUpperBound(0)
            Dim XS(NP), YS(NP) As Int32

            Dim k As Int32 = 0
            XS(k) = MyXo + (x1(k) - MyG.Xmin) * SCLP
            YS(k) = MyYo + (MyG.Ymax - y1(k)) * SCLP

            For k = 1 To XS.GetUpperBound(0)
                XS(k) = MyXo + (x1(k) - MyG.Xmin) * SCLP
                YS(k) = MyYo + (MyG.Ymax - y1(k)) * SCLP
                wallX.AddLine(XS(k - 1), YS(k - 1), XS(k), YS(k))
            Next k
            k = XS.GetUpperBound(0)
            XS(k) = MyXo + (x1(k) - MyG.Xmin) * SCLP
            YS(k) = MyYo + (MyG.Ymax - y1(k)) * SCLP
            wallX.AddLine(XS(k), YS(k), XS(0), YS(0))
            Return wallX
        End Function

        Public Overloads Sub DrawAreaLoads(ByRef g As Graphics, ByRef Fcolor As Color,
                            ByRef MyN As Int32, ByRef MyG As GraphSetting, ByRef MyXo As Int32, ByRef MyYo As Int32, ByRef SCLP As Double)
            ' Each area load is drawn in OrangeRed, whatever Fcolor holds.
            For Each MyLoad In MyAreaLoads
                DrawAreaLoadFooting(g, MyLoad, Color.OrangeRed, MyN, MyG, MyXo, MyYo, SCLP)
            Next
        End Sub

        Public Overloads Sub DrawAreaLoadFooting(ByRef g As Graphics, ByRef L As AreaLoad, ByRef Fcolor As Color,
                            ByRef MyN As Int32, ByRef MyG As GraphSetting, ByRef MyXo As Int32, ByRef MyYo As Int32, ByRef SCLP As Double)
            Try
                ' Loads inactive for this case are skipped. Any exception while drawing one load
                ' is swallowed, so the other loads still draw.
                If L.IsActive(MyN) = False Then Exit Sub
                Dim XP(), YP() As Double
                L.GetPerimeterPTS(XP, YP, Me)

                Dim X1 As Drawing2D.GraphicsPath = CreateClosedGraphicsPathFromXYarray(XP, YP, MyG, MyXo, MyYo, SCLP)

                ' A 50% hatch on a transparent background lets the footing fill show through the
                ' load area.
                Dim myHatchB As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent50, Fcolor, Color.Transparent)

                g.FillPath(myHatchB, X1)
                g.DrawPath(Pens.Red, X1)
                myHatchB.Dispose()
                X1.Dispose()

                ' The label goes at the mean of the perimeter vertices. This differs from the area
                ' centroid when the vertices are spread unevenly.
                Dim xM As Double = Array_FindAverage(XP)
                Dim yM As Double = Array_FindAverage(YP)
                ' The text is the load's q for the case followed by the pressure unit, and it is
                ' not rounded.
                Dim TXT As String = L.q(MyN) & Project3D.GeneralInfo.UnitS
                Dim PT As New PointF
                PT.X = MyXo + (xM - MyG.Xmin) * SCLP
                PT.Y = MyYo + (MyG.Ymax - yM) * SCLP
                g.DrawString(TXT, MyFontMedium, Brushes.Red, PT)


            Catch ex As Exception

            End Try
        End Sub

        Public Overloads Sub DrawLinearLoads(ByRef g As Graphics, ByRef Fcolor As Color,
                            ByRef MyN As Int32, ByRef MyG As GraphSetting, ByRef MyXo As Int32, ByRef MyYo As Int32, ByRef SCLP As Double)
            For Each MyLoad In MyLinearLoads
                DrawLinearLoadFooting(g, MyLoad, Fcolor, MyN, MyG, MyXo, MyYo, SCLP)
            Next
        End Sub

        Public Overloads Sub DrawLinearLoadFooting(ByRef g As Graphics, ByRef L As LinearLoad, ByRef Fcolor As Color,
                            ByRef MyN As Int32, ByRef MyG As GraphSetting, ByRef MyXo As Int32, ByRef MyYo As Int32, ByRef SCLP As Double)
            ' As with area loads, a failure on one linear load is swallowed so the rest still
            ' draw.
            Try
                If L.IsActive(MyN) = False Then Exit Sub
                Dim XP(), YP() As Double
                L.GetLinePTS(XP, YP, Me)

                Dim MyPen As New Pen(Fcolor, 2.0F)
                ' The closed-path builder is used for a line. For a two-point line, the closing
                ' segment retraces the same segment, so a single stroke appears.
                Dim X1 As Drawing2D.GraphicsPath = CreateClosedGraphicsPathFromXYarray(XP, YP, MyG, MyXo, MyYo, SCLP)
                g.DrawPath(MyPen, X1)
                ' The same q1 label is written at each of the first two points. A load with fewer
                ' than two points throws here and is silently skipped.
                For i = 0 To 1
                    Dim TXT As String = L.q1(MyN) & Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL
                    Dim PT As New PointF
                    PT.X = MyXo + (XP(i) - MyG.Xmin) * SCLP
                    PT.Y = MyYo + (MyG.Ymax - YP(i)) * SCLP
                    g.DrawString(TXT, MyFontMedium, Brushes.Red, PT)
                Next

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Fills a four-corner outline at the full Bx by By size, with no FactorS reduction,
        ''' centred on (x, y). The corner order and the THETA rotation match the marker rectangle in
        ''' DrawPlan. The arrays are redimensioned, so the caller's arrays are replaced.
        ''' </summary>
        Public Sub GenerateCoordinatePath(ByRef x1() As Double, ByRef y1() As Double)
            ReDim x1(3)
            ReDim y1(3)
            x1(0) = Me.x + Me.Bx / 2
            x1(1) = Me.x - Me.Bx / 2
            x1(2) = x1(1)
            x1(3) = x1(0)

            y1(0) = Me.y - Me.By / 2
            y1(1) = y1(0)
            y1(2) = Me.y + Me.By / 2
            y1(3) = y1(2)

            If (THETA <> 0) Then Rotate_CoordinatesMult(x1, y1, Me.x, Me.y, THETA * Math.PI / 180.0)
        End Sub

        Public Sub DrawShadeMeasur(ByRef g As Graphics, ByRef MyX As Int32, ByRef MyY As Int32, ByRef MyW As Int32, ByRef MyH As Int32, ByRef VAL1 As Double, ByRef VAL2 As Double, ByRef nINT As Int32, ByRef myTitle As String, ByRef Fsize As Single, ByRef R1 As Int32, ByRef R2 As Int32, ByRef G1 As Int32, ByRef G2 As Int32, ByRef B1 As Int32, ByRef B2 As Int32, rounding As Int32)

            Dim MyBL As New Pen(Color.Black)
            Dim Mybrush As New SolidBrush(Color.Red)
            Dim MyFont As New Drawing.Font("Arial", Fsize)
            Dim MyBrushT As New SolidBrush(Color.Black)

            Mybrush.Color = Color.FromArgb(R1, G1, B1)
            Dim strVal As String
            Dim i As Int32
            Dim YP As Int32
            Dim H As Int32
            Dim Z As Double

            ' The value step per band is DZ = (VAL2 - VAL1)/nINT. Band i is labelled VAL1 + i*DZ
            ' at its top edge, and VAL2 is written separately at the bottom edge.
            Dim DZ As Double = (VAL2 - VAL1) / nINT

            Dim XP As Int32
            Dim WP As Int32
            Dim XTP As Int32
            Dim R3, G3, B3 As Int32
            Dim DR, DG, DB As Double
            Dim CNT As Int32
            Dim RMv As Int32 = 1
            Dim CRM As Int32


            Try
                CNT = nINT
                XP = MyX
                WP = MyW
                XTP = XP + MyW + 5

                DR = (R2 - R1) / CNT
                DG = (G2 - G1) / CNT
                DB = (B2 - B1) / CNT

                ' The band height is MyH/nINT in whole pixels, stacked downward from MyY.
                H = MyH / CNT
                RMv = 1
                ' Bands shorter than 15 px are labelled every RMv bands, with RMv at most 2. For
                ' example, MyH=100 and nINT=10 give H=10. Then 15/10 = 1.5, which the Int32
                ' assignment rounds to 2, so every second band is labelled.
                If H < 15 Then RMv = Math.Min(2, 15 / H)
                ' JJ starts at RMv - 1 so that the first band always gets a label.
                Dim JJ As Int32 = CInt(RMv - 1)

                For i = 0 To CNT - 1
                    R3 = CInt(R1 + DR * i)
                    G3 = CInt(G1 + DG * i)
                    B3 = CInt(B1 + DB * i)
                    ' The band colour comes from Coloring.getColor, running from 1 at the first
                    ' band down to 0 at the last. The R/G/B interpolation above does not feed into
                    ' the brush.
                    Mybrush.Color = Coloring.getColor(1 - i / (CNT - 1), 0, 1, True)

                    YP = MyY + (H * (i))
                    g.FillRectangle(Mybrush, XP, YP, WP, H)
                    g.DrawRectangle(MyBL, XP, YP, WP, H)
                    Z = VAL1 + i * DZ
                    strVal = Math.Round(Z, rounding)


                    JJ = JJ + 1
                    If JJ = RMv Then
                        g.DrawString(strVal, MyFont, MyBrushT, XTP, YP - 5)
                        g.DrawLine(MyBL, XP + WP, YP, XP + WP + 5, YP)
                        JJ = 0
                    End If

                Next

                strVal = Math.Round(VAL2, rounding)
                ' The closing value sits at the legend's bottom edge, and the title is placed 20
                ' px above the top.
                g.DrawString(strVal, MyFont, MyBrushT, XTP, MyY + MyH - 5)
                g.DrawString(myTitle, MyFont, MyBrushT, MyX - 5, MyY - 20)
            Catch ex As Exception
            End Try
            MyBL.Dispose()
            Mybrush.Dispose()
            MyFont.Dispose()
            MyBrushT.Dispose()

        End Sub


        Public Overloads Sub DrawFullAreaLoads(ByRef g As Graphics,
                                               ByRef MyN As Int32,
                                               ByRef Xo As Int32, Yo As Int32,
                                               ByRef MyG As GraphSetting, MyI As ProjectInformation,
                                               ByRef ShowTransparentB As Boolean,
                                               ByRef TranLevel As Int32, ByRef MyFont As Font,
                                               ByRef DS As DesignSection,
                                               OptShowFactored As Boolean, ByRef y1Max As Double, ByRef y1Min As Double)


            If MyAreaLoads.Count = 0 Then Exit Sub
            Dim ListIntersects As New List(Of Double)
            Dim FACT As Double = 0

            ' The section is taken at the middle of the given y range. The intersections returned
            ' for that y are read as x positions along the section.
            Dim y As Double = 0.5 * (y1Max + y1Min)
            ListIntersects = ReturnListOfIntersectsAtY(y)

            Dim q As Double = 0

            Dim MySoil As New General_SoilCode
            Reset_SoilCode(MySoil)

            ' The soil code is reset and then filled from the design section's user code for this
            ' case before any pressure is computed.
            DS.Return_TempUserCode(MyN, DS.Return_UserCodeIndex, MySoil)

            ' Intersections are used in pairs as the start and end of each solid stretch; an odd
            ' last point has no pair and is skipped.
            If ListIntersects.Count = 0 Then Exit Sub

            If OptShowFactored Then
                ' Factored display sums only the loads flagged as full-area into one pressure. A
                ' zero total draws nothing.
                For Each It In MyAreaLoads
                    If It.IsFullAreaLoad Then
                        q += It.ReturnDesignPressure(MyN, MySoil, 1)
                    End If
                Next
                If (q = 0) Then Exit Sub
                ' FACT scales the diagram so that the summed pressure is drawn 1.5*T tall in plot
                ' units. For example, q=-20, T=0.5 and ScaleY=40 give FACT = 1.5*0.5*40/20 = 1.5.
                FACT = 1.5 * T * MyG.ScaleY / Math.Abs(q)
                For i = 0 To ListIntersects.Count - 2 Step 2
                    ' Positive pressure is drawn from the footing top z(0)+T, and negative
                    ' pressure from z(0).
                    Dim z2 As Double = z(0) + T
                    If (q < 0) Then z2 = z(0)
                    DrawFullAreaLoadSide(g, q, Xo, Yo, MyG, DS.ProjectInfo, FACT, ShowTransparentB, TranLevel, MyFont, Color.Red, ListIntersects(i), ListIntersects(i + 1), z2, True)
                Next

            Else
                ' This branch resets the soil code again, so each load's pressure is computed from
                ' the reset code rather than the user code loaded above. Every area load is drawn
                ' on its own, whether or not it is flagged full-area, and FACT is passed as 0.
                Reset_SoilCode(MySoil)
                For Each It In MyAreaLoads
                    q = It.ReturnDesignPressure(MyN, MySoil, 1)
                    For iW As Int32 = 0 To ListIntersects.Count - 2 Step 2
                        Dim z2 As Double = z(0) + T
                        If (q < 0) Then z2 = z(0)
                        DrawFullAreaLoadSide(g, q, Xo, Yo, MyG, DS.ProjectInfo, FACT, ShowTransparentB, TranLevel, MyFont, Color.Red, ListIntersects(iW), ListIntersects(iW + 1), z2, True)
                    Next
                Next
            End If
        End Sub

    End Class

End Module
End Namespace
