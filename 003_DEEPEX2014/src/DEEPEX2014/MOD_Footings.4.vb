' Draws a footing, a rectangular cap with a narrow pile-like rectangle attached to it, in side
' views and in plan using GDI+ graphics. Each footing has one plan position and size, a rotation
' THETA in degrees, and the arrays z, IsActive and P, which are read at an integer index passed in
' by the caller. Draw, DrawGR and DrawOnRotatedAxis map model x to screen as Xo + (x - Xmin) *
' scale and elevations as Yo + (Ymax - value) * scale. DrawOnRotatedAxis and
' IntersectionPTSalongLine first rotate the cap corners and then transform them with a wall
' reference, so they can find the cap's extent along a section. An active footing is filled,
' outlined in solid black, labelled in red, and has its side-view piles drawn; an inactive one is
' only outlined in dashed gray.
Imports System.Drawing.Drawing2D
Imports Elegant.Ui
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_Footings


    Partial Class Footing

        ''' <summary>
        ''' Label text; the side views append " (3D)" to it.
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' Plan x of the cap centre; the cap spans x ± Bx/2 before rotation.
        ''' </summary>
        Public x As Double
        ''' <summary>
        ''' Elevation of one horizontal edge of the cap at each index; the opposite edge is at z +
        ''' T.
        ''' </summary>
        Public z() As Double
        Public y As Double
        ''' <summary>
        ''' Cap thickness, the vertical distance between the two drawn cap edges in side views.
        ''' </summary>
        Public T As Double
        ''' <summary>
        ''' Height of the narrow rectangle drawn beyond the cap edge at z + T.
        ''' </summary>
        Public L As Double
        ''' <summary>
        ''' Plan width along x, before rotation by THETA.
        ''' </summary>
        Public Bx As Double
        ''' <summary>
        ''' Plan width along y, before rotation by THETA.
        ''' </summary>
        Public By As Double
        ''' <summary>
        ''' Whether the footing is drawn as active at each index; its upper bound also clamps the
        ''' index in Draw, DrawOnRotatedAxis and DrawPlan.
        ''' </summary>
        Public IsActive() As Boolean
        ''' <summary>
        ''' Load at each index, shown as a label and, in DrawOnRotatedAxis, divided by Bx * By.
        ''' </summary>
        Public P() As Double
        ''' <summary>
        ''' Plan rotation in degrees about (x, y), converted with PI/180 or RAD before use.
        ''' </summary>
        Public THETA As Double


        ''' <summary>
        ''' Side view that draws only when MyG.ReverseY is True; otherwise it only releases its GDI
        ''' objects. The scale comes from MyG, and piles are drawn from the sections and anchors
        ''' held by P3.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, ByRef MyG As GraphSetting, _
                        ByVal MyN1 As Integer, _
                        ByVal Xo As Double, ByVal Yo As Double, _
                        ByRef MyI As ProjectInformation, _
                        ByRef P3 As Project3D_Deep)
            Dim MyPEN As New System.Drawing.Pen(Color.Black)
            MyPEN.Width = 1

            ' An index past the end of IsActive falls back to its last entry; z and P are read
            ' with the same index, so they need at least as many entries.
            Dim N1 As Integer = System.Math.Min(MyN1, IsActive.GetUpperBound(0))

            Dim x1 As Integer
            Dim x2 As Integer
            Dim y1 As Integer
            Dim y2 As Integer
            Dim sx1 As Integer
            Dim sy1 As Integer

            Dim MyFont2 As New Font("Arial", 8, FontStyle.Regular)
            Dim MyBrush As New SolidBrush(Color.Black)
            Dim MyC As New SolidBrush(Color.Black)

            Dim SCLx As Double = MyG.ScaleX
            Dim SCLy As Double = MyG.ScaleY

            Dim dx As Integer
            If MyG.ReverseY = True Then
                ' Example: Xo = 0, Xmin = 0, x = 10, Bx = 4, ScaleX = 5 gives x1 = 40 and x2 = 60,
                ' so the cap is centred on screen x 50.
                y1 = Yo + (MyG.Ymax - (Me.z(N1) + Me.T)) * SCLy
                x1 = Xo + (Me.x - Me.Bx / 2.0# - MyG.Xmin) * SCLx
                y2 = Yo + (MyG.Ymax - Me.z(N1)) * SCLy
                x2 = Xo + (Me.x + Me.Bx / 2.0# - MyG.Xmin) * SCLx

                Dim dy As Integer = Me.Bx * SCLx
                dy = Math.Max(dy, 5)
                dx = Math.Max(dx, 5)

                ' Width of the rotated cap projected onto x; for Bx = 4, By = 2 and THETA = 90 it
                ' is about 2.
                Dim DD As Double = Abs(Bx * Cos(THETA * PI / 180)) + Abs(By * Sin(THETA * PI / 180))
                Dim NP As Integer = 4
                ' The narrow rectangle is at least 4 pixels wide, or 20% of the projected width;
                ' for DD = 4 and ScaleX = 10 it is 8 pixels.
                NP = CInt(Math.Max(NP, 0.2 * DD * SCLx))

                ' sy1 + sdy equals y1, apart from integer rounding, so the narrow rectangle
                ' touches the cap edge at z + T.
                sy1 = Yo + (MyG.Ymax - (Me.z(N1) + Me.T + Me.L)) * SCLy
                ' Shift left by half the width to centre the rectangle on x.
                sx1 = Xo + (Me.x - MyG.Xmin) * SCLx - NP / 2.0#
                Dim sdy As Integer = Me.L * SCLy

                ' Defaults are for an inactive footing: light gray fill, dashed gray outline,
                ' light gray text.
                MyBrush.Color = Color.LightGray
                MyPEN.DashStyle = Drawing2D.DashStyle.Dash
                MyPEN.Color = Color.Gray
                MyC.Color = Color.LightGray

                ' A closed path of three lines forms the cap rectangle, so it can be filled and
                ' then outlined.
                Dim GR As New System.Drawing.Drawing2D.GraphicsPath()
                GR.AddLine(x1, y1, x2, y1)
                GR.AddLine(x2, y1, x2, y2)
                GR.AddLine(x2, y2, x1, y2)
                GR.CloseFigure()

                ' Only an active footing is filled; the outline and text are then switched to
                ' solid black and red.
                If IsActive(N1) = True Then
                    g.FillPath(MyBrush, GR)
                    g.FillRectangle(MyBrush, sx1, sy1, NP, sdy)
                    MyPEN.DashStyle = Drawing2D.DashStyle.Solid
                    MyPEN.Color = Color.Black
                    MyC.Color = Color.Red
                    Try
                        ' Any exception from the pile drawing is discarded, so the outline and
                        ' labels below are still drawn.
                        DrawSideViewPiles(g, MyG, N1, Xo, Yo, MyI, P3.NonHelicalSections, P3.HelicalAnchors, MOD_DrawDeepEX2D.ShowTransparentModel, MOD_DrawDeepEX2D.ShowTransparentLevel, MOD_DrawDeepEX2D.MyFontSmall, 0)
                    Catch ex As Exception

                    End Try

                End If
                ' Drawn after the fill so the outline stays visible on top of it.
                g.DrawPath(MyPEN, GR)
                g.DrawRectangle(MyPEN, sx1, sy1, NP, sdy)

                ' Reset to the true centre without the NP/2 shift, so the measured labels are
                ' centred on x.
                sx1 = Xo + (Me.x - MyG.Xmin) * SCLx
                Dim Tgr As String
                Try
                    Tgr = Name & " (3D)"
                    Dim xx As SizeF = g.MeasureString(Tgr, MyFont2)
                    g.DrawString(Tgr, MyFont2, _
                        MyC, CSng(sx1 - 0.5# * xx.Width), CInt(sy1 - 22))
                Catch ex As Exception
                End Try

                Try
                    ' The load is turned into text without rounding here, unlike in the other
                    ' drawing methods.
                    Tgr = P(N1)
                    Tgr = Tgr & MyI.UnitF
                    Dim xx As SizeF = g.MeasureString(Tgr, MyFont2)
                    g.DrawString(Tgr, MyFont2, _
                            MyC, CSng(sx1 - 0.5# * xx.Width), CInt(sy1 - 12))
                Catch ex As Exception
                End Try

                GR.Dispose()
            End If
            MyPEN.Dispose()
            MyFont2.Dispose()
            MyBrush.Dispose()
            MyC.Dispose()

        End Sub

        ''' <summary>
        ''' Side-view variant that takes the scale factors as arguments, reads piles from Project3D,
        ''' and can leave out the name or the load. MyN is not clamped, so it must be a valid index
        ''' into z, IsActive and P.
        ''' </summary>
        Public Sub DrawGR(ByRef g As Graphics, ByRef SCLx As Double, ByRef SCLy As Double, _
                          ByRef MyG As GraphSetting, _
                          ByVal MyN As Integer, _
                          ByVal Xo As Double, ByVal Yo As Double, _
                          ByRef MyI As ProjectInformation, _
                          ByRef DRAW_NAME As Boolean, ByRef DRAW_LOAD As Boolean)


            Dim MyPEN As New System.Drawing.Pen(Color.Black)
            MyPEN.Width = 1

            Dim x1 As Integer
            Dim x2 As Integer
            Dim y1 As Integer
            Dim y2 As Integer
            Dim sx1 As Integer
            Dim sy1 As Integer

            Dim MyFont2 As New Font("Arial", 8, FontStyle.Regular)
            Dim MyBrush As New SolidBrush(Color.Black)
            Dim MyC As New SolidBrush(Color.Black)

            Dim dx As Integer
            If MyG.ReverseY = True Then
                y1 = Yo + (MyG.Ymax - (Me.z(MyN) + Me.T)) * SCLy
                x1 = Xo + (Me.x - Me.Bx / 2.0# - MyG.Xmin) * SCLx
                y2 = Yo + (MyG.Ymax - Me.z(MyN)) * SCLy
                x2 = Xo + (Me.x + Me.Bx / 2.0# - MyG.Xmin) * SCLx

                Dim dy As Integer = Me.Bx * SCLx
                dy = Math.Max(dy, 5)
                dx = Math.Max(dx, 5)


                ' Here the narrow rectangle is always 4 pixels wide, whatever the cap size or
                ' rotation.
                Dim NP As Integer = 4
                sy1 = Yo + (MyG.Ymax - (Me.z(MyN) + Me.T + Me.L)) * SCLy
                sx1 = Xo + (Me.x - MyG.Xmin) * SCLx - NP / 2.0#
                Dim sdy As Integer = Me.L * SCLy

                MyBrush.Color = Color.LightGray
                MyPEN.DashStyle = Drawing2D.DashStyle.Dash
                MyPEN.Color = Color.Gray
                MyC.Color = Color.LightGray

                Dim GR As New System.Drawing.Drawing2D.GraphicsPath()
                GR.AddLine(x1, y1, x2, y1)
                GR.AddLine(x2, y1, x2, y2)
                GR.AddLine(x2, y2, x1, y2)
                GR.CloseFigure()

                If IsActive(MyN) = True Then
                    g.FillPath(MyBrush, GR)
                    g.FillRectangle(MyBrush, sx1, sy1, NP, sdy)
                    MyPEN.DashStyle = Drawing2D.DashStyle.Solid
                    MyPEN.Color = Color.Black
                    MyC.Color = Color.Red
                    Try
                        DrawSideViewPiles(g, MyG, MyN, Xo, Yo, MyI, Project3D.NonHelicalSections, Project3D.HelicalAnchors, MOD_DrawDeepEX2D.ShowTransparentModel, MOD_DrawDeepEX2D.ShowTransparentLevel, MOD_DrawDeepEX2D.MyFontSmall, 0)
                    Catch ex As Exception

                    End Try
                End If
                g.DrawPath(MyPEN, GR)
                g.DrawRectangle(MyPEN, sx1, sy1, NP, sdy)

                If DRAW_NAME = True Then
                    Dim Tgr As String
                    Try
                        Tgr = Name & " (3D)"
                        ' Horizontal placement estimates 2 pixels per character rather than
                        ' measuring the string.
                        g.DrawString(Tgr, MyFont2, _
                            MyC, CSng(sx1 - Tgr.Length * 2), CInt(sy1 - 22))
                    Catch ex As Exception
                    End Try

                End If

                If DRAW_LOAD = True Then
                    Dim Tgr As String
                    Try
                        ' Rounded to two decimals; British units add " k", SI metric adds " kN",
                        ' and any other unit system adds nothing.
                        Tgr = Math.Round(P(MyN), 2)
                        If MyI.UnitSystem = UnitSystemType.BritishUnits Then
                            Tgr = Tgr & " k"
                        ElseIf MyI.UnitSystem = UnitSystemType.SI_MetricUnits Then
                            Tgr = Tgr & " kN"
                        End If

                        g.DrawString(Tgr, MyFont2, _
                            MyC, CSng(sx1 - Tgr.Length * 2), CInt(sy1 - 12))
                    Catch ex As Exception
                    End Try

                End If

                GR.Dispose()
            End If
            MyPEN.Dispose()
            MyFont2.Dispose()
            MyBrush.Dispose()
            MyC.Dispose()

        End Sub

        ''' <summary>
        ''' Side view along a rotated section that does not depend on MyG.ReverseY. The cap's
        ''' horizontal extent comes from its rotated and wall-transformed corners, or from where it
        ''' crosses yWall when AdjustToIntersection is set. When OptDrawPressure is set, the load
        ''' label shows P divided by the plan area.
        ''' </summary>
        Public Sub DrawOnRotatedAxis(ByRef g As Graphics, ByRef SCLx As Double, ByRef SCLy As Double, _
                                   ByRef MyG As GraphSetting, _
                                   ByVal MyN1 As Integer, _
                                   ByVal Xo As Double, ByVal Yo As Double, _
                                   ByRef MyI As ProjectInformation, _
                                   ByRef DRAW_NAME As Boolean, _
                                   ByRef DRAW_LOAD As Boolean, _
                                   ByRef THETAdeg As Double, ByRef xWall As Double, ByRef yWall As Double, _
                                   Optional ByVal AdjustToIntersection As Boolean = False, _
                                   Optional ByVal OptDrawPressure As Boolean = False)


            Dim MyPEN As New System.Drawing.Pen(Color.Black)
            MyPEN.Width = 1

            Dim N1 As Integer = System.Math.Min(MyN1, IsActive.GetUpperBound(0))

            Dim x1 As Integer
            Dim x2 As Integer
            Dim y1 As Integer
            Dim y2 As Integer
            Dim sx1 As Integer
            Dim sy1 As Integer

            Dim MyFont2 As New Font("Arial", 8, FontStyle.Regular)
            Dim MyBrush As New SolidBrush(Color.Black)
            Dim MyC As New SolidBrush(Color.Black)

            Dim dx As Integer

            '________________________
            '----The Cap points
            Dim xCap(3) As Double
            ' The corners go counter-clockwise from (x + Bx/2, y - By/2), so the four points form
            ' a closed rectangle for the intersection routine.
            Dim yCap(3) As Double
            xCap(0) = Me.x + Me.Bx / 2.0#
            xCap(1) = Me.x - Me.Bx / 2.0#
            xCap(2) = xCap(1)
            xCap(3) = xCap(0)

            yCap(0) = Me.y - Me.By / 2.0#
            yCap(1) = yCap(0)
            yCap(2) = Me.y + Me.By / 2.0#
            yCap(3) = yCap(2)
            If Me.THETA <> 0 Then
                ' Rotate the corners about the cap centre by THETA, converted to radians.
                Rotate_CoordinatesMult(xCap, yCap, Me.x, Me.y, RAD(Me.THETA))
            End If
            If THETAdeg <> 0 Then
                ' Transform into the frame given by the wall point and THETAdeg; this step is
                ' skipped when THETAdeg is zero.
                TransformCoordinatesXref(xCap, yCap, xWall, yWall, THETAdeg, False)
            End If

            Dim xX As Double
            Dim xXmin As Double
            Dim xXmax As Double
            Dim dXX As Double
            If AdjustToIntersection = True Then
                Dim yy() As Double
                ' The y and x arrays are passed in swapped order, and the returned values, taken
                ' at yWall, become the horizontal extent. If nothing is found, the method releases
                ' its objects and draws nothing.
                If Inter_ClosedPath_MultiYatX(yCap, xCap, yy, yWall, True, True) = True Then
                    xXmin = Array_FindMin(yy)
                    xXmax = Array_FindMax(yy)
                Else
                    MyPEN.Dispose()
                    MyFont2.Dispose()
                    MyBrush.Dispose()
                    MyC.Dispose()
                    Exit Sub
                End If
            Else
                ' Without intersection, the cap spans the full range of its transformed x
                ' coordinates.
                xXmin = Array_FindMin(xCap)
                xXmax = Array_FindMax(xCap)
            End If
            dXX = xXmax - xXmin

            y1 = Yo + (MyG.Ymax - (Me.z(N1) + Me.T)) * SCLy
            x1 = Xo + (xXmin - MyG.Xmin) * SCLx
            y2 = Yo + (MyG.Ymax - Me.z(N1)) * SCLy
            x2 = Xo + (xXmax - MyG.Xmin) * SCLx

            Dim dy As Integer = Me.Bx * SCLx
            dy = Math.Max(dy, 5)
            dx = Math.Max(dx, 5)


            Dim NP As Integer = 4
            sy1 = Yo + (MyG.Ymax - (Me.z(N1) + Me.T + Me.L)) * SCLy
            ' The narrow rectangle is centred on the extent's midpoint; for xXmin = 2 and xXmax =
            ' 6 that is 4, before the 2-pixel shift.
            sx1 = Xo + (xXmin + dXX / 2.0# - MyG.Xmin) * SCLx - NP / 2.0#
            Dim sdy As Integer = Me.L * SCLy

            MyBrush.Color = Color.LightGray
            MyPEN.DashStyle = Drawing2D.DashStyle.Dash
            MyPEN.Color = Color.Gray
            MyC.Color = Color.LightGray

            Dim GR As New System.Drawing.Drawing2D.GraphicsPath()
            GR.AddLine(x1, y1, x2, y1)
            GR.AddLine(x2, y1, x2, y2)
            GR.AddLine(x2, y2, x1, y2)
            GR.CloseFigure()

            If IsActive(N1) = True Then
                g.FillPath(MyBrush, GR)
                g.FillRectangle(MyBrush, sx1, sy1, NP, sdy)
                MyPEN.DashStyle = Drawing2D.DashStyle.Solid
                MyPEN.Color = Color.Black
                MyC.Color = Color.Red
                Try
                    DrawSideViewPiles(g, MyG, N1, Xo, Yo, MyI, Project3D.NonHelicalSections, Project3D.HelicalAnchors, MOD_DrawDeepEX2D.ShowTransparentModel, MOD_DrawDeepEX2D.ShowTransparentLevel, MOD_DrawDeepEX2D.MyFontSmall, 0)
                Catch ex As Exception

                End Try

            End If
            g.DrawPath(MyPEN, GR)
            g.DrawRectangle(MyPEN, sx1, sy1, NP, sdy)

            If DRAW_NAME = True Then
                Dim Tgr As String
                Try
                    Tgr = Name & " (3D)"
                    g.DrawString(Tgr, MyFont2, _
                        MyC, CSng(sx1 - Tgr.Length * 2), CInt(sy1 - 22))
                Catch ex As Exception
                End Try

            End If

            If DRAW_LOAD = True Then
                If OptDrawPressure = True Then
                    Dim Tgr As String
                    Try
                        ' Pressure = load / plan area; for P = 100, Bx = 2 and By = 2.5 it is 20,
                        ' followed by MyI.UnitS. It is drawn 5 pixels past y2 instead of above the
                        ' cap.
                        Tgr = Math.Round(P(N1) / (Me.Bx * Me.By), 2)
                        Tgr = Tgr & MyI.UnitS
                        g.DrawString(Tgr, MyFont2, _
                            MyC, CSng(sx1 - Tgr.Length * 2), CInt(y2 + 5))
                    Catch ex As Exception
                    End Try
                Else
                    Dim Tgr As String
                    Try
                        Tgr = Math.Round(P(N1), 2)
                        If MyI.UnitSystem = UnitSystemType.BritishUnits Then
                            Tgr = Tgr & " k"
                        ElseIf MyI.UnitSystem = UnitSystemType.SI_MetricUnits Then
                            Tgr = Tgr & " kN"
                        End If

                        g.DrawString(Tgr, MyFont2, _
                            MyC, CSng(sx1 - Tgr.Length * 2), CInt(sy1 - 12))
                    Catch ex As Exception
                    End Try
                End If
            End If
            GR.Dispose()
            MyPEN.Dispose()
            MyFont2.Dispose()
            MyBrush.Dispose()
            MyC.Dispose()

        End Sub

        ''' <summary>
        ''' Uses the same corner rotation, transform and yWall crossing as DrawOnRotatedAxis,
        ''' without drawing. It returns a two-item list (minimum, maximum), or Nothing when there is
        ''' no crossing, so callers must check for Nothing.
        ''' </summary>
        Public Function IntersectionPTSalongLine(ByRef THETAdeg As Double, ByRef xWall As Double, ByRef yWall As Double) As List(Of Double)
            'Will Return the Min and the Max intersection values or Nothing
            'if there is no intersectiosn
            Dim xCap(3) As Double
            Dim yCap(3) As Double
            xCap(0) = Me.x + Me.Bx / 2.0#
            xCap(1) = Me.x - Me.Bx / 2.0#
            xCap(2) = xCap(1)
            xCap(3) = xCap(0)

            yCap(0) = Me.y - Me.By / 2.0#
            yCap(1) = yCap(0)
            yCap(2) = Me.y + Me.By / 2.0#
            yCap(3) = yCap(2)
            If Me.THETA <> 0 Then
                Rotate_CoordinatesMult(xCap, yCap, Me.x, Me.y, RAD(Me.THETA))
            End If
            If THETAdeg <> 0 Then
                TransformCoordinatesXref(xCap, yCap, xWall, yWall, THETAdeg, False)
            End If


            Dim xX As Double
            Dim xXmin As Double
            Dim xXmax As Double
            Dim dXX As Double
            Dim yy() As Double
            If Inter_ClosedPath_MultiYatX(yCap, xCap, yy, yWall, True, True) = True Then
                xXmin = Array_FindMin(yy)
                xXmax = Array_FindMax(yy)
                Dim NL As New List(Of Double)
                NL.Add(xXmin)
                NL.Add(xXmax)
                Return NL
            Else
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' Plan view: the rotated cap outline, an inner rectangle one-tenth its size, then piles,
        ''' name and load, all mapped with the single scale SCLP.
        ''' </summary>
        Overloads Sub DrawPlan(ByRef g As Graphics, ByRef Fcolor As System.Drawing.Color, _
                     ByRef MyN As Integer, ByRef MyG As GraphSetting, _
                     ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef SCLP As Double, _
                     ByRef ShowLoads As Boolean, ByRef ShowName As Boolean, _
                     ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep)
            ' Clamped like Draw, so an index past the end of IsActive uses its last entry.
            Dim N1 As Integer = Math.Min(MyN, Me.IsActive.GetUpperBound(0))
            Dim CX(3) As Integer
            Dim CY(3) As Integer
            Dim i As Integer
            Dim WX(3) As Double
            Dim WY(3) As Double

            Dim MYPen As New System.Drawing.Pen(Color.Black)
            Dim MyBrush As New System.Drawing.SolidBrush(Fcolor)
            ' Divides the half-widths for the inner mark; for Bx = 3 the inner rectangle is 0.3
            ' wide.
            Dim CutDs As Double = 10.0#
            If Me.IsActive(N1) = False Then
                MYPen.Color = Color.Gray
                MYPen.DashStyle = Drawing2D.DashStyle.Dash
            End If

            WX(0) = Me.x + Me.Bx / 2.0#
            WX(1) = Me.x - Me.Bx / 2.0#
            WX(2) = WX(1)
            WX(3) = WX(0)

            WY(0) = Me.y - Me.By / 2.0#
            WY(1) = WY(0)
            WY(2) = Me.y + Me.By / 2.0#
            WY(3) = WY(2)
            If Me.THETA <> 0 Then
                ' Rotate the outline about the cap centre; the same rotation is applied to the
                ' inner rectangle below.
                Rotate_CoordinatesMult(WX, WY, Me.x, Me.y, Me.THETA * PI / 180)
            End If

            Dim MyGR As New System.Drawing.Drawing2D.GraphicsPath()

            i = 0
            CX(i) = MyXo + (WX(i) - MyG.Xmin) * SCLP
            ' Screen y is Ymax - y, so larger plan y is drawn higher.
            CY(i) = MyYo + (MyG.Ymax - WY(i)) * SCLP

            ' Adds edges 0-1, 1-2 and 2-3; the edge 3-0 below closes the outline.
            For i = 1 To 3

                CX(i) = MyXo + (WX(i) - MyG.Xmin) * SCLP
                CY(i) = MyYo + (MyG.Ymax - WY(i)) * SCLP
                MyGR.AddLine(CX(i - 1), CY(i - 1), CX(i), CY(i))
            Next

            i = 3
            CX(i) = MyXo + (WX(i) - MyG.Xmin) * SCLP
            CY(i) = MyYo + (MyG.Ymax - WY(i)) * SCLP
            MyGR.AddLine(CX(i), CY(i), CX(0), CY(0))

            ' Only active footings are filled, but the outline is always drawn, dashed gray when
            ' inactive.
            If Me.IsActive(N1) = True Then g.FillPath(MyBrush, MyGR)
            g.DrawPath(MYPen, MyGR)
            ' Reset empties the path so it can be reused for the inner rectangle.
            MyGR.Reset()

            WX(0) = Me.x + Me.Bx / (2.0# * CutDs)
            WX(1) = Me.x - Me.Bx / (2.0# * CutDs)
            WX(2) = WX(1)
            WX(3) = WX(0)

            WY(0) = Me.y - Me.By / (2.0# * CutDs)
            WY(1) = WY(0)
            WY(2) = Me.y + Me.By / (2.0# * CutDs)
            WY(3) = WY(2)
            If Me.THETA <> 0 Then
                Rotate_CoordinatesMult(WX, WY, Me.x, Me.y, Me.THETA * PI / 180)
            End If

            i = 0
            CX(i) = MyXo + (WX(i) - MyG.Xmin) * SCLP
            CY(i) = MyYo + (MyG.Ymax - WY(i)) * SCLP

            For i = 1 To 3

                CX(i) = MyXo + (WX(i) - MyG.Xmin) * SCLP
                CY(i) = MyYo + (MyG.Ymax - WY(i)) * SCLP
                MyGR.AddLine(CX(i - 1), CY(i - 1), CX(i), CY(i))
            Next

            i = 3
            CX(i) = MyXo + (WX(i) - MyG.Xmin) * SCLP
            CY(i) = MyYo + (MyG.Ymax - WY(i)) * SCLP
            MyGR.AddLine(CX(i), CY(i), CX(0), CY(0))

            g.DrawPath(MYPen, MyGR)
            ' Piles appear only for an active footing; each receives THETA so it is drawn in the
            ' cap's rotated frame.
            If Me.Piles.Count > 0 And Me.IsActive(N1) = True Then
                For i = 0 To Me.Piles.Count - 1
                    Me.Piles(i).Draw(g, MyG, N1, MyXo, MyYo, MyI, P3, Me.THETA, True)
                Next
            End If

            ' Text defaults to red and turns gray for an inactive footing.
            MyBrush.Color = Color.Red
            Dim MyFont As New System.Drawing.Font("Verdana", 10)

            Dim Xt As Integer
            Dim Yt As Integer
            If ShowName = True Then
                ' The name sits 25 pixels above the cap centre, moved left by half its measured
                ' width.
                Xt = MyXo + (Me.x - MyG.Xmin) * SCLP
                Yt = MyYo + (MyG.Ymax - Me.y) * SCLP - 25.0#
                If Me.IsActive(N1) = False Then
                    MyBrush.Color = Color.Gray
                End If

                Dim TXT As String = Name
                Dim xx As SizeF = g.MeasureString(TXT, MyFont)
                i = CInt(xx.Width / 2.0!)
                If TXT = "" Then TXT = " " 'Needed to resolve the issue where the footings disappear in the 3D profile because the empty string.
                g.DrawString(TXT, MyFont, MyBrush, Xt - i, Yt)
            End If

            If ShowLoads = True And Me.IsActive(N1) = True Then

                ' The load label sits 5 pixels right of and 15 pixels below the centre, then moves
                ' left by half its measured width.
                Xt = MyXo + (Me.x - MyG.Xmin) * SCLP + 5.0#
                Yt = MyYo + (MyG.Ymax - Me.y) * SCLP + 15.0#

                If Me.IsActive(N1) = False Then
                    MyBrush.Color = Color.Gray
                End If
                ' Rounded to two decimals and followed by the force unit, for example "P= 12.35 "
                ' plus MyI.UnitF.
                Dim TXT As String = "P= " & Math.Round(Me.P(N1), 2) & " " & MyI.UnitF
                Dim xx As SizeF = g.MeasureString(TXT, MyFont)
                i = CInt(xx.Width / 2.0!)
                g.DrawString(TXT, MyFont, MyBrush, Xt - i, Yt)

            End If
            MyGR.Dispose()
            MYPen.Dispose()
            MyBrush.Dispose()
            MyFont.Dispose()



        End Sub


    End Class 'CLASS - FOOTING
End Module 'OF MODULE - MOD_FOOTINGS
End Namespace
