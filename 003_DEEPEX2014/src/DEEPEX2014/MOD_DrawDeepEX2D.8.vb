' Draws inclined raker supports, wale supports, soil nails, soil reinforcements, a wall note and a
' demo-mode watermark onto a GDI+ Graphics surface for a 2D section view. Model coordinates become
' pixels through the origin Xo/Yo plus the scale and axis-reverse settings in GraphSetting. The
' two DrawRaker overloads compute a wall-joint point and a tip point, build a closed band around
' that segment, and fill it. The fill colour comes from SupportStressColor when stress display is
' on. They then add prestress and STR/GEO ratio labels. The remaining routines hand drawing to
' each object's own Draw method and swallow exceptions, so a failure skips drawing instead of
' stopping the caller.
Imports System.Drawing.Drawing2D
Namespace DEEPEX2014

    Partial Module MOD_DrawDeepEX2D
        Partial Public Class DrawDeepEX2D

            ''' <summary>
            ''' Draws a raker with a steel strut section. When the support is active at MyStage, it
            ''' is drawn as a filled band with a black outline, and pipe, HSS or custom sections get
            ''' inner lines once the band is wide enough. When it is inactive, it is drawn as one
            ''' thick dashed DimGray line. The pen, brush and path created here are disposed at the
            ''' end.
            ''' </summary>
            Public Shared Sub DrawRaker(ByRef g As Graphics, ByRef MySP As Support, MyST As Strut, MyStage As Integer, Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font, ByRef DS As DesignSection)

                Dim q As Integer
                Dim p As Integer
                Dim yy As Integer
                Dim Xtip As Integer
                Dim ytip As Integer
                Dim xx As Integer

                Dim MyPen As New Pen(Color.DimGray)
                Dim str As String
                Dim xdummy As Single
                Dim ydummy As Single
                Dim MyBrush As New SolidBrush(Color.LightGray)
                ' Sx and Sy are pixels per model unit; every projected coordinate below is
                ' multiplied by them.
                Dim Sx = MyG.ScaleX
                Dim Sy = MyG.ScaleY
                Dim SxDir As Integer
                Dim SyDir As Integer
                Dim x1 As Double
                Dim y1 As Double
                Dim D0 As Double = 12.0 'ft
                Dim tipInt As Integer
                ' D0 is 12, or 100 when UnitSystem >= 2. It divides the section depth only in the
                ' first tipInt estimate, and that estimate is replaced for every non-custom shape.
                If DS.ProjectInfo.UnitSystem >= 2 Then D0 = 1000.0 * 0.1
                ' x1 and y1 are the model values that land on the origin. Unreversed axes use the
                ' minimum and grow with direction +1; reversed axes use the maximum and direction
                ' -1. Example: Xmin=0, Sx=10, Xo=50 and x=3 give 50+3*10=80 px.
                If MyG.ReverseX = False Then SxDir = 1 : x1 = MyG.Xmin Else SxDir = -1 : x1 = MyG.Xmax
                If MyG.ReverseY = False Then SyDir = 1 : y1 = MyG.Ymin Else SyDir = -1 : y1 = MyG.Ymax

                ' The wall end starts at the support's own X. When the support is tied to a wale
                ' beam, the wale's tempXface is used instead. Any exception, such as an
                ' out-of-range index, leaves MySP.X in place.
                Dim xx1 = MySP.X
                Try
                    If MySP.WaleBeamIndex >= 0 Then
                        xx1 = DS.WaleBeams(MySP.WaleBeamIndex).tempXface
                    End If
                Catch ex As Exception

                End Try


                'wall joint
                xx = CInt(Xo + (xx1 - x1) * SxDir * Sx)
                ' xx and yy are the pixel position of the wall joint, using the same origin and
                ' direction rules as the tip.
                yy = CInt(Yo + (MySP.Z - y1) * SyDir * Sy)
                'point of the raker
                Xtip = CInt(Xo + (xx1 - MySP.Lfree * Math.Cos(MySP.Angle * Math.PI / 180.0) - x1) * SxDir * Sx)
                ytip = CInt(Yo + (MySP.Z - MySP.Lfree * Math.Sin(MySP.Angle * Math.PI / 180.0) - y1) * SyDir * Sy)

                ' Angle in radians is reused by every perpendicular offset below.
                Dim Angle As Double = MySP.Angle * Math.PI / 180.0
                'top flange
                Dim cappath As New Drawing2D.GraphicsPath
                ' tipInt is the band half-width in pixels and is never below 2. Example: D=24,
                ' Sx=5, D0=12 gives max(2, 0.5*24*5/12) = 5.
                tipInt = CInt(Math.Max(2, 0.5 * MyST.BM.D * Sx / D0))

                ' Standard shapes size the band from the real section using ConvDX: flat sections
                ' use half the flange width bf, the others half the depth D.
                If MyST.BM.Type <> Shape.enumShape.CUSTOM Then
                    If MyST.BM.IsFlat = True Then
                        tipInt = CInt(Math.Max(2, 0.5 * MyST.BM.bf * Sx * MyI.ConvDX))
                    Else : tipInt = CInt(Math.Max(2, 0.5 * MyST.BM.D * Sx * MyI.ConvDX))
                    End If
                End If
                ' This width matters only for the inactive dashed line; the active branch resets
                ' the width to 1 before outlining.
                MyPen.Width = tipInt

                MyPen.Color = Color.DimGray
                MyPen.DashStyle = Drawing2D.DashStyle.Dash
                ' Transparency replaces only the alpha with TranLevel and keeps the RGB of both
                ' pen and brush.
                If ShowTransparentB = True Then
                    MyPen.Color = Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
                    MyBrush.Color = Color.FromArgb(TranLevel, MyBrush.Color.R, MyBrush.Color.G, MyBrush.Color.B)
                End If
                ' IsSingle records that the band was built with vertical ends, so the inner-line
                ' code below picks the matching offsets.
                Dim IsSingle As Boolean

                If MySP.IsActive(MyStage) Then
                    MyPen.DashStyle = Drawing2D.DashStyle.Solid
                    MyPen.Width = 1
                    MyPen.Color = Color.Black
                    If ShowTransparentB = True Then MyPen.Color = Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)

                    ' These defaults put the upper band edge tipInt pixels above both ends. The
                    ' axis-aligned branch uses them, and the label positions later read q and
                    ' ydummy.
                    q = yy - tipInt : ydummy = CSng(ytip - tipInt)

                    ' From 60 to 120 degrees, the four corners are offset by ±tipInt*(sin, cos),
                    ' roughly perpendicular to the raker. Afterwards (xx,yy)-(Xtip,ytip) is the
                    ' minus edge and (p,q)-(xdummy,ydummy) is the plus edge. Example: at 90
                    ' degrees sin=1 and cos≈0, so the band widens purely in x.
                    If MySP.Angle >= 60 And MySP.Angle <= 120 Then
                        'orizontal
                        p = CInt(xx + tipInt * Math.Sin(Angle))
                        xx = CInt(xx - tipInt * Math.Sin(Angle))
                        xdummy = CSng(Xtip + tipInt * Math.Sin(Angle))
                        Xtip = CInt(Xtip - tipInt * Math.Sin(Angle))

                        q = CInt(yy + tipInt * Math.Cos(Angle))
                        yy = CInt(yy - tipInt * Math.Cos(Angle))
                        ydummy = CSng(ytip + tipInt * Math.Cos(Angle))
                        ytip = CInt(ytip - tipInt * Math.Cos(Angle))
                        ' The path runs minus edge, tip end, plus edge back, then the wall end,
                        ' which closes the quadrilateral for filling.
                        cappath.AddLine(xx, yy, Xtip, ytip)
                        cappath.AddLine(CSng(Xtip), CSng(ytip), xdummy, ydummy)
                        cappath.AddLine(xdummy, ydummy, CSng(p), CSng(q))
                        cappath.AddLine(p, q, xx, yy)
                    Else
                        ' At other angles the band ends are vertical, ±tipInt above and below both
                        ' ends, and xx, yy, Xtip and ytip stay on the centreline. xdummy and p are
                        ' set so the inner lines and the prestress label have defined ends.
                        cappath.AddLine(CSng(xx), CSng(q), CSng(Xtip), ydummy)
                        cappath.AddLine(Xtip, ytip - tipInt, Xtip, ytip + tipInt)
                        cappath.AddLine(Xtip, ytip + tipInt, xx, yy + tipInt)
                        cappath.AddLine(xx, yy + tipInt, xx, yy - tipInt)
                        xdummy = Xtip
                        p = xx
                        IsSingle = True
                    End If

                    ' In stress mode, the fill becomes the STR ratio colour (Type 1), with
                    ' ResultOptionB choosing the stage, envelope or global value.
                    If ShowStressCheckB = True Then
                        MyBrush.Color = SupportStressColor(MySP, MyStage, 1, ResultOptionB)
                    End If

                    ' The path is filled before it is outlined, so the outline stays visible on
                    ' top of the fill.
                    g.FillPath(MyBrush, cappath)
                    g.DrawPath(MyPen, cappath)
                End If
                ' Inner lines are drawn only when the half-width exceeds 5 px, so they don't crowd
                ' thin bands, and only for active supports.
                If tipInt > 5 And MySP.IsActive(MyStage) Then
                    'bottom 
                    Select Case MyST.BM.Type
                        Case Shape.enumShape.PIPE, Shape.enumShape.HSS
                            ' tt is the inset in pixels, at least 1. For pipe and HSS the tP value
                            ' is always overwritten: flat sections switch to dashes and use half
                            ' of (bf - tw), other sections use the flange thickness tf.
                            Dim tt As Integer = CInt(Math.Max(1, MyST.BM.tP * Sx * MyI.ConvDX))
                            If MyST.BM.IsFlat = True Then
                                MyPen.DashStyle = Drawing2D.DashStyle.Dash
                                tt = CInt(Math.Max(1, 0.5 * (MyST.BM.bf - MyST.BM.tw) * Sx * MyI.ConvDX))
                            Else
                                tt = CInt(Math.Max(1, MyST.BM.tf * Sx * MyI.ConvDX))
                            End If
                            Dim xs1, ys1, x2, y2 As Integer
                            Dim x0, y0, x3, y3 As Integer
                            ' For vertical-ended bands, both lines sit tt pixels inside the upper
                            ' and lower edges at each end. Otherwise each line is moved tt along
                            ' (sin, cos) inward from its edge: plus from the minus edge and minus
                            ' from the plus edge.
                            If IsSingle = True Then
                                xs1 = xx
                                ys1 = CInt(yy + tipInt - tt)
                                x2 = Xtip
                                y2 = CInt(ytip + tipInt - tt)

                                x0 = xx
                                y0 = CInt(yy - tipInt + tt)
                                x3 = Xtip
                                y3 = CInt(ytip - tipInt + tt)
                            Else
                                xs1 = CInt(xx + tt * Math.Sin(Angle))
                                ys1 = CInt(yy + tt * Math.Cos(Angle))
                                x2 = CInt(Xtip + tt * Math.Sin(Angle))
                                y2 = CInt(ytip + tt * Math.Cos(Angle))

                                x0 = CInt(p - tt * Math.Sin(Angle))
                                y0 = CInt(q - tt * Math.Cos(Angle))
                                x3 = CInt(xdummy - tt * Math.Sin(Angle))
                                y3 = CInt(ydummy - tt * Math.Cos(Angle))
                            End If

                            'top line
                            g.DrawLine(MyPen, xs1, ys1, x2, y2)
                            'bottom line
                            g.DrawLine(MyPen, x0, y0, x3, y3)
                        ' Custom sections always draw dashed inner lines inset by tP, using the
                        ' same two geometries as pipe and HSS.
                        Case Shape.enumShape.CUSTOM
                            MyPen.DashStyle = Drawing2D.DashStyle.Dash
                            Dim tt As Integer = CInt(Math.Max(1, MyST.BM.tP * Sx * MyI.ConvDX))
                            Dim xs1, ys1, x2, y2 As Integer
                            Dim x0, y0, x3, y3 As Integer
                            If IsSingle = True Then
                                xs1 = xx
                                ys1 = CInt(yy + tipInt - tt)
                                x2 = Xtip
                                y2 = CInt(ytip + tipInt - tt)

                                x0 = xx
                                y0 = CInt(yy - tipInt + tt)
                                x3 = Xtip
                                y3 = CInt(ytip - tipInt + tt)
                            Else

                                xs1 = CInt(xx + tt * Math.Sin(Angle))
                                ys1 = CInt(yy + tt * Math.Cos(Angle))
                                x2 = CInt(Xtip + tt * Math.Sin(Angle))
                                y2 = CInt(ytip + tt * Math.Cos(Angle))

                                x0 = CInt(p - tt * Math.Sin(Angle))
                                y0 = CInt(q - tt * Math.Cos(Angle))
                                x3 = CInt(xdummy - tt * Math.Sin(Angle))
                                y3 = CInt(ydummy - tt * Math.Cos(Angle))
                            End If


                            'top line
                            g.DrawLine(MyPen, xs1, ys1, x2, y2)
                            'bottom line
                            g.DrawLine(MyPen, x0, y0, x3, y3)

                    End Select
                End If

                'wall connection
                If MySP.IsActive(MyStage) = False Then
                    ' Inactive supports skip the band branch, so this dashed line, tipInt pixels
                    ' wide, runs along the unshifted centreline from joint to tip.
                    g.DrawLine(MyPen, xx, yy, Xtip, ytip)
                End If

                ' The prestress label is force per spacing S, rounded to 2 decimals, with the
                ' force/length units. Circular sections first multiply by cos(AnglePlane).
                ' Example: Prestress=100 and S=4 give "p 25" followed by the units.
                If MySP.IsPrestressed(MyStage) Then
                    If DS.ShapeType <> Shape.enumShape.CIRCULAR_DEEP_EX Then
                        str = "p " + CStr(Math.Round(MySP.Prestress(MyStage) / MySP.S, 2)) + MyI.UnitF + "/" + MyI.UnitL
                    Else : str = "p " + CStr(Math.Round(Math.Cos(MySP.AnglePlane * Math.PI / 180) * MySP.Prestress(MyStage) / MySP.S, 2)) + MyI.UnitF + "/" + MyI.UnitL
                    End If

                    ' The text is centred roughly by moving left 5 px per character from the
                    ' midpoint of p and Xtip, and raised 6 px. It is drawn with MyBrush, so it
                    ' takes the stress or transparent colour.
                    xdummy = CSng((p + Xtip) / 2 - str.Length * 5)
                    ydummy = CSng((q + ytip) / 2 - 6)
                    g.DrawString(str, MyFont, MyBrush, xdummy, ydummy)
                End If
                Try
                    If MySP.IsActive(MyStage) And ShowStressCheckB Then


                        ' The STR ratio defaults to the stage value. Show_Envelopes switches it to
                        ' the envelope maximum, and Show_GlobalEnvelopes, tested last, wins over
                        ' both.
                        str = CStr(Math.Round(MySP.StressCheckSTR(MyStage), 3))
                        If Show_Envelopes Then str = CStr(Math.Round(MySP.StressCheckMaxSTR, 3))
                        If Show_GlobalEnvelopes Then str = CStr(Math.Round(MySP.StressCheckMaxSTRGlobal, 3))
                        str = "STR= " + str
                        ' A GEO ratio, chosen by the same precedence, is appended only for
                        ' supports connected to a heel block.
                        If MySP.IsConnectedToHeelBlock Then
                            Dim Strgeo As String = CStr(Math.Round(MySP.StressCheckGEO(MyStage), 3))
                            If Show_Envelopes Then Strgeo = CStr(Math.Round(MySP.StressCheckMaxGEO, 3))
                            If Show_GlobalEnvelopes Then Strgeo = CStr(Math.Round(MySP.StressCheckMaxGEOGlobal, 3))
                            str += " GEO=" + Strgeo

                        End If

                        ' VertAngle is the raker's on-screen slope when the X and Y scales differ:
                        ' atan(sin*Sy / (cos*Sx)). Example: a 45 degree raker with Sy=2*Sx shows
                        ' at atan(2) ≈ 63.4 degrees. The text is rotated by the negative of this.
                        Dim VertAngle As Double = Math.Atan(Math.Sin(MySP.Angle * Math.PI / 180.0) * MyG.ScaleY / (Math.Cos(MySP.Angle * Math.PI / 180.0) * MyG.ScaleX)) * 180.0 / Math.PI

                        xdummy = CSng((xx + Xtip) / 2)
                        ' The label is centred on the band midpoint and lifted by half the band
                        ' width.
                        ydummy = CSng((q + ytip) / 2 - tipInt / 2)

                        DrawRotatedText(g, str, -VertAngle, xdummy, ydummy, MyFont, Brushes.Black)
                    End If
                Catch ex As Exception

                End Try

                ' All GDI+ objects created in this method are released here; the caller's font and
                ' graphics are untouched.
                cappath.Dispose()
                MyBrush.Dispose()
                MyPen.Dispose()

            End Sub

            ''' <summary>
            ''' Timber overload with the same joint, tip, band, prestress and ratio logic as the
            ''' steel strut version. It uses a BurlyWood fill, sizes the band only from the timber
            ''' depth D over D0, and draws no inner lines.
            ''' </summary>
            Public Shared Sub DrawRaker(ByRef g As Graphics, ByRef MySP As Support, MyST As TimberSection, MyStage As Integer, Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font, ByRef DS As DesignSection)

                Dim q As Integer
                Dim p As Integer
                Dim yy As Integer
                Dim Xtip As Integer
                Dim ytip As Integer
                Dim xx As Integer

                Dim MyPen As New Pen(Color.DimGray)
                Dim str As String
                Dim xdummy As Single
                Dim ydummy As Single
                Dim MyBrush As New SolidBrush(Color.BurlyWood)
                Dim Sx = MyG.ScaleX
                Dim Sy = MyG.ScaleY
                Dim SxDir As Integer
                Dim SyDir As Integer
                Dim x1 As Double
                Dim y1 As Double
                Dim D0 As Double = 12.0 'ft
                Dim tipInt As Integer
                ' D0 is the only divisor for the timber band width, since there is no
                ' shape-specific recalculation here: 12 by default, 100 when UnitSystem >= 2.
                If DS.ProjectInfo.UnitSystem >= 2 Then D0 = 1000.0 * 0.1
                If MyG.ReverseX = False Then SxDir = 1 : x1 = MyG.Xmin Else SxDir = -1 : x1 = MyG.Xmax
                If MyG.ReverseY = False Then SyDir = 1 : y1 = MyG.Ymin Else SyDir = -1 : y1 = MyG.Ymax

                Dim xx1 = MySP.X
                Try
                    If MySP.WaleBeamIndex >= 0 Then
                        xx1 = DS.WaleBeams(MySP.WaleBeamIndex).tempXface
                    End If
                Catch ex As Exception

                End Try


                'wall joint
                xx = CInt(Xo + (xx1 - x1) * SxDir * Sx)
                yy = CInt(Yo + (MySP.Z - y1) * SyDir * Sy)
                'point of the raker
                Xtip = CInt(Xo + (xx1 - MySP.Lfree * Math.Cos(MySP.Angle * Math.PI / 180.0) - x1) * SxDir * Sx)
                ytip = CInt(Yo + (MySP.Z - MySP.Lfree * Math.Sin(MySP.Angle * Math.PI / 180.0) - y1) * SyDir * Sy)

                Dim Angle As Double = MySP.Angle * Math.PI / 180.0
                'top flange
                Dim cappath As New Drawing2D.GraphicsPath
                ' Example: D=12, Sx=10, D0=12 gives a half-width of max(2, 0.5*12*10/12) = 5 px.
                tipInt = CInt(Math.Max(2, 0.5 * MyST.D * Sx / D0))

                MyPen.Width = tipInt

                MyPen.Color = Color.DimGray
                MyPen.DashStyle = Drawing2D.DashStyle.Dash
                If ShowTransparentB = True Then
                    MyPen.Color = Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
                    MyBrush.Color = Color.FromArgb(TranLevel, MyBrush.Color.R, MyBrush.Color.G, MyBrush.Color.B)
                End If

                If MySP.IsActive(MyStage) Then
                    MyPen.DashStyle = Drawing2D.DashStyle.Solid
                    MyPen.Width = 1
                    MyPen.Color = Color.Black
                    If ShowTransparentB = True Then MyPen.Color = Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)

                    q = yy - tipInt : ydummy = CSng(ytip - tipInt)

                    ' Same perpendicular corner offsets as the steel version: afterwards
                    ' (xx,yy)/(Xtip,ytip) is the minus edge and (p,q)/(xdummy,ydummy) is the plus
                    ' edge.
                    If MySP.Angle >= 60 And MySP.Angle <= 120 Then
                        'orizontal
                        p = CInt(xx + tipInt * Math.Sin(Angle))
                        xx = CInt(xx - tipInt * Math.Sin(Angle))
                        xdummy = CSng(Xtip + tipInt * Math.Sin(Angle))
                        Xtip = CInt(Xtip - tipInt * Math.Sin(Angle))

                        q = CInt(yy + tipInt * Math.Cos(Angle))
                        yy = CInt(yy - tipInt * Math.Cos(Angle))
                        ydummy = CSng(ytip + tipInt * Math.Cos(Angle))
                        ytip = CInt(ytip - tipInt * Math.Cos(Angle))
                        cappath.AddLine(xx, yy, Xtip, ytip)
                        cappath.AddLine(CSng(Xtip), CSng(ytip), xdummy, ydummy)
                        cappath.AddLine(xdummy, ydummy, CSng(p), CSng(q))
                        cappath.AddLine(p, q, xx, yy)
                    Else
                        ' Vertical-ended band around the unshifted centreline. Only p is set,
                        ' because the prestress label below needs it.
                        cappath.AddLine(CSng(xx), CSng(q), CSng(Xtip), ydummy)
                        cappath.AddLine(Xtip, ytip - tipInt, Xtip, ytip + tipInt)
                        cappath.AddLine(Xtip, ytip + tipInt, xx, yy + tipInt)
                        cappath.AddLine(xx, yy + tipInt, xx, yy - tipInt)
                        p = xx

                    End If

                    ' With stress display on, the BurlyWood fill is replaced by the STR ratio
                    ' colour.
                    If ShowStressCheckB = True Then
                        MyBrush.Color = SupportStressColor(MySP, MyStage, 1, ResultOptionB)
                    End If

                    g.FillPath(MyBrush, cappath)
                    g.DrawPath(MyPen, cappath)
                End If


                'wall connection
                If MySP.IsActive(MyStage) = False Then
                    ' Inactive timber rakers appear as a dashed line along the centreline, tipInt
                    ' pixels wide.
                    g.DrawLine(MyPen, xx, yy, Xtip, ytip)
                End If

                If MySP.IsPrestressed(MyStage) Then
                    If DS.ShapeType <> Shape.enumShape.CIRCULAR_DEEP_EX Then
                        str = "p " + CStr(Math.Round(MySP.Prestress(MyStage) / MySP.S, 2)) + MyI.UnitF + "/" + MyI.UnitL
                    Else : str = "p " + CStr(Math.Round(Math.Cos(MySP.AnglePlane * Math.PI / 180) * MySP.Prestress(MyStage) / MySP.S, 2)) + MyI.UnitF + "/" + MyI.UnitL
                    End If

                    ' Prestress text is centred at about 5 px per character from the p/Xtip
                    ' midpoint and raised 6 px.
                    xdummy = CSng((p + Xtip) / 2 - str.Length * 5)
                    ydummy = CSng((q + ytip) / 2 - 6)
                    g.DrawString(str, MyFont, MyBrush, xdummy, ydummy)
                End If
                Try
                    If MySP.IsActive(MyStage) And ShowStressCheckB Then


                        str = CStr(Math.Round(MySP.StressCheckSTR(MyStage), 3))
                        If Show_Envelopes Then str = CStr(Math.Round(MySP.StressCheckMaxSTR, 3))
                        If Show_GlobalEnvelopes Then str = CStr(Math.Round(MySP.StressCheckMaxSTRGlobal, 3))
                        str = "STR= " + str
                        If MySP.IsConnectedToHeelBlock Then
                            Dim Strgeo As String = CStr(Math.Round(MySP.StressCheckGEO(MyStage), 3))
                            If Show_Envelopes Then Strgeo = CStr(Math.Round(MySP.StressCheckMaxGEO, 3))
                            If Show_GlobalEnvelopes Then Strgeo = CStr(Math.Round(MySP.StressCheckMaxGEOGlobal, 3))
                            str += " GEO=" + Strgeo

                        End If

                        ' This rotation corrects for unequal scales, as in the steel overload, so
                        ' the text follows the drawn band.
                        Dim VertAngle As Double = Math.Atan(Math.Sin(MySP.Angle * Math.PI / 180.0) * MyG.ScaleY / (Math.Cos(MySP.Angle * Math.PI / 180.0) * MyG.ScaleX)) * 180.0 / Math.PI

                        xdummy = CSng((xx + Xtip) / 2)
                        ydummy = CSng((q + ytip) / 2 - tipInt / 2)

                        DrawRotatedText(g, str, -VertAngle, xdummy, ydummy, MyFont, Brushes.Black)
                    End If
                Catch ex As Exception

                End Try

                ' Releases the path, brush and pen created in this method.
                cappath.Dispose()
                MyBrush.Dispose()
                MyPen.Dispose()

            End Sub

            ''' <summary>
            ''' Looks up the WaleSupport matching the support's Index and lets it draw itself. It
            ''' passes DScale (pixels per section unit, Sx*ConvDX), the project's wale sections and
            ''' hydraulic walers, and the display flags. Any runtime error jumps to L0, which
            ''' returns without drawing.
            ''' </summary>
            Public Shared Sub DrawWaleSupport(ByRef g As Graphics, ByRef MySP As Support, MyStage As Integer, Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef DS As DesignSection, ByRef ShowStressCheckB As Boolean, ByRef ShowSTRmaxB As Boolean, ByRef ShowSTRmaxGlobalB As Boolean, ByRef OptShowAtExactX As Boolean, ByRef P3 As Project3D_Deep)

                On Error GoTo L0
                Dim Sx = MyG.ScaleX
                Dim Sy = MyG.ScaleY
                Dim DScale = Sx * MyI.ConvDX


                Dim MyP As WaleSupport = WaleSupports(MySP.Index)



                MyP.Draw(g, MySP, MyG, DScale, Sx, Xo, Yo, P3.WaleSections, DS, MyStage, ShowStressCheckB, ShowSTRmaxB, ShowSTRmaxGlobalB, ShowTransparentB, ShowTransparentLevel, OptShowAtExactX, P3.HydraulicWalers, P3)
                Exit Sub


L0:

            End Sub


            ''' <summary>
            ''' Returns the colour for a support's check ratio. Type selects the measure (0 overall,
            ''' 1 STR, 2 GEO). StressResultB selects the value at stage MyN (0), the envelope
            ''' maximum (1) or the global maximum (2). Other codes leave the ratio at 0. The ratio
            ''' goes to interpolatedColor, and an exception returns the default Color value.
            ''' </summary>
            Public Shared Function SupportStressColor(ByRef MySP As Support, ByRef MyN As Integer, ByRef Type As Integer, ByRef StressResultB As Integer) As Color
                Dim StressCheck As Double
                Try
                    Select Case Type
                        Case 0
                            Select Case StressResultB
                                Case 0
                                    StressCheck = MySP.StressCheck(MyN)
                                Case 1
                                    StressCheck = (MySP.StressCheckMax)
                                Case 2
                                    StressCheck = (MySP.StressCheckMaxGlobal)
                            End Select
                        Case 1
                            Select Case StressResultB
                                Case 0
                                    StressCheck = (MySP.StressCheckSTR(MyN))
                                Case 1
                                    StressCheck = (MySP.StressCheckMaxSTR)
                                Case 2
                                    StressCheck = (MySP.StressCheckMaxSTRGlobal)
                            End Select
                        Case 2
                            Select Case StressResultB
                                Case 0
                                    StressCheck = (MySP.StressCheckGEO(MyN))
                                Case 1
                                    StressCheck = (MySP.StressCheckMaxGEO)
                                Case 2
                                    StressCheck = (MySP.StressCheckMaxGEOGlobal)
                            End Select
                    End Select
                    Return interpolatedColor(StressCheck)
                Catch ex As Exception

                End Try

            End Function

            ''' <summary>
            ''' Draws every soil nail in the design section, giving each one its tieback through its
            ''' own TiebackIndex into Tiebacks, plus the shared bearing plates. An exception ends
            ''' the loop, so later nails are skipped.
            ''' </summary>
            Public Shared Sub DrawSoilNails(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef g As Graphics, Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font, ByRef Tiebacks As Tieback(), ByRef BearingPlates As List(Of BearingPlate))
                Dim i As Integer
                ' With no soil nails, the method returns before the try block.
                If DS.SoilNails.Count = 0 Then Exit Sub
                Try
                    For i = 0 To DS.SoilNails.Count - 1
                        DS.SoilNails(i).Draw(g, Tiebacks(DS.SoilNails(i).TiebackIndex), MyN, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, BearingPlates)
                    Next
                Catch ex As Exception

                End Try

            End Sub

            ''' <summary>
            ''' Draws every soil reinforcement in the design section. Each one receives the
            ''' project's first tieback, P3.Tiebacks(0), rather than one chosen per item. An
            ''' exception stops the remaining items.
            ''' </summary>
            Public Shared Sub DrawSoilReinforcements(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef g As Graphics, Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font, ByRef P3 As Project3D_Deep)
                Dim i As Integer
                If DS.SoilReinforcements.Count = 0 Then Exit Sub
                Try
                    For i = 0 To DS.SoilReinforcements.Count - 1
                        DS.SoilReinforcements(i).Draw(g, P3.Tiebacks(0), MyN, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, P3)
                    Next
                Catch ex As Exception

                End Try

            End Sub

            ''' <summary>
            ''' Writes the wall description text below the wall bottom, and only when the Y axis is
            ''' reversed. AllignI sets the anchor: 1 starts the text at the wall x, 0 centres it, -1
            ''' ends it there, and other values keep the start at the wall x.
            ''' </summary>
            Public Shared Sub DrawMyWallNote(ByRef g As Graphics, ByRef MyWW As WallInstance, ByRef MyG As GraphSetting, Xo As Double, Yo As Double, MyHeight As Integer, MyWidth As Integer, ByRef ShowSupportAssumptionsB As Boolean, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef MyN As Integer, ByRef MyFont As Font, AllignI As Integer, UseShortVersionB As Boolean, ByRef Wsec As Wall, ByRef P3 As Project3D_Deep, ByRef MyWwallFriction As WallInstance)
                Dim xx As Integer, yy As Integer, MyLength As Integer
                Dim MyBrush As New SolidBrush(Color.Black)
                Dim str As String
                Dim Sx = MyG.ScaleX
                Dim Sy = MyG.ScaleY
                ' The wall bottom elevation is top minus length, capped by the stage's active wall
                ' bottom. Min keeps the lower of the two values, e.g. Top=0, L=30,
                ' WallBottomActive=-25 gives -30.
                Dim t As Double = MyWW.Top - MyWW.L
                t = Math.Min(t, DS.Staging(Windex).S(MyN).WallBottomActive)

                If MyG.ReverseY = True Then
                    ' Ymax - t maps the bottom to pixels with Y growing downward, and the extra 5
                    ' px leaves a gap below the wall.
                    yy = CInt(Yo + (MyG.Ymax - t) * Sy + 5)
                    xx = CInt(Xo + (MyWW.X - MyG.Xmin) * Sx)
                    str = RETURN_WallString(Wsec, vbCrLf, P3.GeneralInfo.UnitSystem, P3.GeneralInfo, ShowSupportAssumptionsB, DS, MyN, Windex, UseShortVersionB, P3, MyWwallFriction)
                    ' The text width is measured with the same font so the alignment offsets below
                    ' are in pixels.
                    MyLength = CInt(g.MeasureString(str, MyFont, New PointF(xx, yy), StringFormat.GenericDefault).Width)

                    Select Case AllignI
                        Case 1
                            xx = xx
                        Case 0
                            xx = CInt(xx - 0.5 * MyLength)
                        Case -1
                            xx = xx - MyLength
                    End Select

                    g.DrawString(str, MyFont, MyBrush, xx, yy)
                End If
                MyBrush.Dispose()
            End Sub

            ''' <summary>
            ''' When general demo mode is on, draws a faint, unrotated 60 pt Arial block of repeated
            ''' text centred on the project extents in MyI. Nothing is drawn otherwise.
            ''' </summary>
            Public Shared Sub DrawGeneralDemoModeNote(ByRef g As Graphics, ByRef MyG As GraphSetting, Xo As Double, Yo As Double, ByRef MyI As ProjectInformation)
                If MOD_ecense.GeneralDemoMode = True Then

                    Dim noteColor As Color = Color.LightSlateGray
                    ' An alpha of 35 out of 255 keeps the text faint enough that the drawing stays
                    ' readable beneath it.
                    noteColor = Color.FromArgb(35, Color.LightSlateGray)
                    Dim MyBrush As Brush = New SolidBrush(noteColor)
                    Dim Str As String = "PROGRAM NOT LICENSED." + vbCrLf
                    Str += "PERSONAL/EDUCATIONAL" + vbCrLf + "   USE ONLY" + vbCrLf
                    ' Concatenating Str with itself four times gives four stacked copies of the
                    ' three-line message.
                    Str = Str + Str + Str + Str

                    Dim FontArial As New Font("Arial", 60)
                    ' The centre comes from the midpoint of MyI's Left/Right and Top/Bottom. x is
                    ' measured from Xmin; y uses Ymax minus the value, so higher elevations sit
                    ' nearer the top.
                    Dim X0 As Integer = CInt(Xo + (0.5 * (MyI.Right + MyI.Left) - MyG.Xmin) * MyG.ScaleX)
                    Dim Y0 As Integer = CInt(Yo + (MyG.Ymax - 0.5 * (MyI.Top + MyI.Bottom)) * MyG.ScaleY)
                    DrawRotatedText(g, Str, 0, X0, Y0, FontArial, MyBrush)
                End If
            End Sub


        End Class


    End Module
End Namespace
