' Draws supports on a System.Drawing Graphics: soil reinforcements, tiebacks, links between
' supports that share load, and the prestress and GEO/STR stress-check labels on them. Every
' drawing routine maps model X,Z to pixels the same way, from the Xo/Yo origin, the GraphSetting
' scale and a sign and reference bound that flip when ReverseX or ReverseY is set. A support is
' reduced to three points: its head at (X,Z), a point Lfree back along Angle, and a far end
' Lfree+Lfix back, with lines drawn between them. What gets drawn depends on whether the support
' is active at the stage passed in and on module-level flags that are read rather than passed
' (Show_MinMax, Show_Envelopes, Show_GlobalEnvelopes, OptionDrawPaperStyle). DrawSupportElements
' hands each element to its own Draw, and the index overload of the shared-load link validates
' indices before calling the pair overload.
Imports System.Collections.Generic
Imports System.Drawing.Drawing2D
Imports MathNet.Numerics

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D

    Partial Public Class DrawDeepEX2D

        ''' <summary>
        ''' For an active support of Type 8, 9 or 10, draws the far-end-to-Lfree segment in a
        ''' per-type style, then draws one far-end-to-head line and an optional stress label. When
        ''' ShowTransparentB is set, TranLevel must lie in 0–255, because Color.FromArgb throws
        ''' outside that range.
        ''' </summary>
        Public Shared Sub DrawSoilReinfSupport(ByRef g As Drawing.Graphics, ByRef SP As Support, ByVal MyStage As Integer,
                                               ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation,
                                               ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean,
                                               ByRef ResultOptionB As Integer, ByRef MyFont As Drawing.Font, ByRef P3 As Project3D_Deep)

            Dim Xf, Yf, Xu, Yu, xv, yv As Integer
            Dim MyPen As New Drawing.Pen(Color.DimGray)
            Dim txx, tyy As Single
            Dim Sbrush As New Drawing.SolidBrush(Color.Black)
            Dim ScaleX, ScaleY As Double
            Dim txtStress As String
            Dim txtStressGEO As String
            Dim txtStressSTR As String

            ScaleX = MyG.ScaleX
            ScaleY = MyG.ScaleY

            Dim AngleRad As Double = SP.Angle * Math.PI / 180
            Dim Nx, Ny As Integer
            Dim Xr, Yr As Double
            ' Nx sets the axis sign and Xr picks the reference bound, so Xmin lands on Xo normally
            ' and Xmax lands on Xo when the axis is reversed; the Y axis works the same way.
            If MyG.ReverseX = False Then
                Nx = 1
                Xr = MyG.Xmin
            Else
                Nx = -1
                Xr = MyG.Xmax
            End If
            If MyG.ReverseY = False Then
                Ny = 1
                Yr = MyG.Ymin
            Else
                Ny = -1
                Yr = MyG.Ymax
            End If
            ' Example with ReverseX off, Xo=50, Xmin=-10, ScaleX=20 and X=5: Xf = 50 + (5+10)*20 =
            ' 350. Assigning the Double to an Integer rounds it.
            Xf = Xo + (SP.X - Xr) * Nx * ScaleX          'attacco al terreno
            Yf = Yo + (SP.Z - Yr) * Ny * ScaleY
            ' Positive Angle steps back toward smaller X and Z. With Angle 30 and Lfree 4 the step
            ' is 4*cos30 ≈ 3.46, so Xu = 50 + (5-3.46+10)*20 ≈ 280.7, stored as 281.
            Xu = Xo + (SP.X - SP.Lfree * Math.Cos(SP.Angle * Math.PI / 180) - Xr) * Nx * ScaleX   'attacco alla trave
            Yu = Yo + (SP.Z - SP.Lfree * Math.Sin(SP.Angle * Math.PI / 180) - Yr) * Ny * ScaleY
            ' The far end is Lfree+Lfix back from the head, so xv–Xu spans the Lfix part and Xu–Xf
            ' spans the Lfree part.
            xv = Xo + (SP.X - (SP.Lfree + SP.Lfix) * Math.Cos(SP.Angle * Math.PI / 180) - Xr) * Nx * ScaleX   'attacco alla trave
            yv = Yo + (SP.Z - (SP.Lfree + SP.Lfix) * Math.Sin(SP.Angle * Math.PI / 180) - Yr) * Ny * ScaleY

            ' This dashed dim-gray 3 px pen stays unchanged for the final line when the support is
            ' inactive or its Type is not 8, 9 or 10.
            MyPen.Color = System.Drawing.Color.DimGray
            MyPen.DashStyle = Drawing2D.DashStyle.Dash
            MyPen.Width = 3

            If SP.IsActive(MyStage) Then
                Select Case SP.Type
                    Case 8  'grid
                        ' The strip is drawn as one solid crimson line whose width is the larger
                        ' of 3 px and Ec scaled to pixels by ConvDX and ScaleX; Ec 0.2, ConvDX 1
                        ' and ScaleX 20 give 4 px.
                        If P3.SteelStrips(SP.Index).Is_SteelGrid() = False Then
                            MyPen.DashStyle = Drawing2D.DashStyle.Solid
                            MyPen.Color = Color.Crimson
                            MyPen.Width = 3
                            MyPen.Width = Math.Max(MyPen.Width, P3.SteelStrips(SP.Index).Ec * MyI.ConvDX * ScaleX)
                            ' FromArgb keeps the RGB channels and replaces only the alpha with
                            ' TranLevel.
                            If ShowTransparentB = True Then MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
                            g.DrawLine(MyPen, xv, yv, Xu, Yu)
                        Else
                            ' Marker points are placed at tenths of the Lfix segment, 11 in all
                            ' including both ends; with a=100 and b=-50 they run (xv+10, yv-5) …
                            ' (xv+100, yv-50).
                            Dim a As Double = Xu - xv
                            Dim tb As Double = a / 10
                            Dim b As Double = Yu - yv
                            Dim xA(0 To 10) As Single, yA(0 To 10) As Single
                            xA(0) = xv
                            yA(0) = yv
                            For i = 1 To 10
                                xA(i) = xA(0) + a * i / 10
                                yA(i) = yA(0) + b * i / 10
                            Next
                            MyPen.DashStyle = Drawing2D.DashStyle.Solid
                            MyPen.Color = Color.Crimson
                            MyPen.Width = 2
                            ' The width is the larger of 2 px and the strip's R.D scaled to
                            ' pixels.
                            MyPen.Width = Math.Max(MyPen.Width, P3.SteelStrips(SP.Index).R.D * MyI.ConvDX * ScaleX)
                            If ShowTransparentB = True Then MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
                            g.DrawLine(MyPen, xv, yv, Xu, Yu)
                            ' The markers use the current pen width, so a thick bar gives heavier
                            ' dots. DrawEllipse treats each point as the top-left of a 3×3 box, so
                            ' each dot sits just right of and below its point.
                            MyPen.Color = Color.Black
                            For i = 0 To 10
                                g.DrawEllipse(MyPen, xA(i), yA(i), 3, 3)
                            Next
                            ' Restoring crimson lets the following far-end-to-head line keep the
                            ' strip colour instead of the marker black.
                            MyPen.Color = Color.Crimson
                        End If
                    ' Same dotted pattern as the steel grid, but in dark gray. It also reads
                    ' P3.SteelStrips(SP.Index), so SP.Index must be a valid index here too.
                    Case 9  'rebar
                        Dim a As Double = Xu - xv
                        Dim tb As Double = a / 10
                        Dim b As Double = Yu - yv
                        Dim xA(0 To 10) As Single, yA(0 To 10) As Single
                        xA(0) = xv
                        yA(0) = yv
                        For i = 1 To 10
                            xA(i) = xA(0) + a * i / 10
                            yA(i) = yA(0) + b * i / 10
                        Next
                        MyPen.DashStyle = Drawing2D.DashStyle.Solid
                        MyPen.Color = Color.DarkGray
                        MyPen.Width = 2
                        MyPen.Width = Math.Max(MyPen.Width, P3.SteelStrips(SP.Index).R.D * MyI.ConvDX * ScaleX)
                        If ShowTransparentB = True Then MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
                        g.DrawLine(MyPen, xv, yv, Xu, Yu)
                        MyPen.Color = Color.Black
                        For i = 0 To 10
                            g.DrawEllipse(MyPen, xA(i), yA(i), 3, 3)
                        Next
                        ' Restores the bar colour for the far-end-to-head line that follows.
                        MyPen.Color = Color.DarkGray
                    ' A strand gets a fixed 2 px width, with no size-based widening and no
                    ' markers.
                    Case 10  'strand
                        MyPen.DashStyle = Drawing2D.DashStyle.Solid
                        MyPen.Color = Color.DarkGreen
                        MyPen.Width = 2
                        If ShowTransparentB = True Then MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
                        g.DrawLine(MyPen, xv, yv, Xu, Yu)
                End Select
            End If
            ' For an inactive support or an unlisted Type, this gives the gray dashed pen its
            ' alpha. On a colour that already has alpha, applying it again sets the same
            ' TranLevel, so the result does not change.
            If ShowTransparentB = True Then MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
            If ShowTransparentB = True Then MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))

            ' The stress colour replaces whatever colour and alpha were set before; index 0 is
            ' passed for this kind of support.
            If SP.IsActive(MyStage) And ShowStressCheckB Then
                MyPen.Color = SupportStressColor(SP, MyStage, 0, ResultOptionB)
            End If
            ' This line is drawn whether or not the support is active, spans the whole length from
            ' far end to head, and so overlays the segment drawn above.
            g.DrawLine(MyPen, xv, yv, Xf, Yf)

            If SP.IsActive(MyStage) And ShowStressCheckB And Show_MinMax Then

                ' Precedence: the stage value, replaced by the envelope maximum when
                ' Show_Envelopes is set, then by the global maximum when Show_GlobalEnvelopes is
                ' set, so global wins when both are on. Each value is rounded to 3 decimals and
                ' then converted implicitly to a string.
                txtStressGEO = Math.Round(SP.StressCheckGEO(MyStage), 3)
                If Show_Envelopes Then txtStressGEO = Math.Round(SP.StressCheckMaxGEO, 3)
                If Show_GlobalEnvelopes Then txtStressGEO = Math.Round(SP.StressCheckMaxGEOGlobal, 3)
                txtStressGEO = "GEO= " & txtStressGEO
                txtStressSTR = Math.Round(SP.StressCheckSTR(MyStage), 3)
                If Show_Envelopes Then txtStressSTR = Math.Round(SP.StressCheckMaxSTR, 3)
                If Show_GlobalEnvelopes Then txtStressSTR = Math.Round(SP.StressCheckMaxSTRGlobal, 3)
                txtStressSTR = "STR= " & txtStressSTR
                txtStress = txtStressGEO & ControlChars.NewLine & txtStressSTR

                ' CosA is ±1, the sign of cos(Angle), and a negative value is clamped to 0. At
                ' Angle 30 it is 1, so the label is shifted left by its full width and ends at the
                ' far end; at Angle 150 it is 0, so the label starts at the far end.
                Dim CosA As Double = Math.Cos(SP.Angle * Math.PI / 180) / Math.Abs(Math.Cos(SP.Angle * Math.PI / 180))   'cosA = -1 per anchor inclinato verso sinistra
                If CosA < 0 Then CosA = 0
                txx = xv - g.MeasureString(txtStress, MyFont, 200).ToSize.Width * CosA
                ' The label is centred vertically on the far end; MeasureString wraps the text at
                ' 200 px.
                tyy = yv - 0.5 * g.MeasureString(txtStress, MyFont, 200).ToSize.Height
                g.DrawString(txtStress, MyFont, Sbrush, txx, tyy)
            End If
            MyPen.Dispose()
            Sbrush.Dispose()

        End Sub


        ''' <summary>
        ''' Exits silently unless load sharing is on and SharedSupportIndex points to a different,
        ''' existing element of MySP; otherwise passes the pair to the other overload.
        ''' </summary>
        Public Shared Sub DrawSupportSharedLoadLink(ByRef g As Drawing.Graphics, ByRef iSP As Integer, ByRef MySP As List(Of Support), ByRef MyG As GraphSetting,
                                                MyI As ProjectInformation, ByVal MyXo As Integer, ByVal MyYo As Integer, ByRef MyN As Integer)

            If MySP(iSP).ShareReactionload = False Then Exit Sub
            If MySP(iSP).SharedSupportIndex < 0 Then Exit Sub
            If MySP(iSP).SharedSupportIndex = iSP Then Exit Sub
            If MySP(iSP).SharedSupportIndex > MySP.Count - 1 Then Exit Sub

            DrawSupportSharedLoadLink(g, MySP(iSP), MySP(MySP(iSP).SharedSupportIndex), MyG, MyI, MyXo, MyYo, MyN)

        End Sub

        ''' <summary>
        ''' Draws nothing unless both supports are active at stage MyN. The link is an open,
        ''' four-point dashed dark-green path: from head 1, 20 px sideways, then vertically to head
        ''' 2's height, then across to head 2.
        ''' </summary>
        Public Shared Sub DrawSupportSharedLoadLink(ByRef g As Drawing.Graphics, ByRef MySP1 As Support, ByRef MySP2 As Support, ByRef MyG As GraphSetting,
                                                MyI As ProjectInformation, ByVal MyXo As Integer, ByVal MyYo As Integer, ByRef MyN As Integer)

            If MySP1.IsActive(MyN) = False Then Exit Sub
            If MySP2.IsActive(MyN) = False Then Exit Sub

            ' dirc is ±1, the sign of the cosine of RAD(MySP1.Angle), converted from Double to
            ' Integer.
            Dim dirc As Integer = Math.Cos(RAD(MySP1.Angle)) / Math.Abs(Math.Cos(RAD(MySP1.Angle)))
            Dim myPen As New Drawing.Pen(Color.DarkGreen)
            myPen.DashStyle = Drawing2D.DashStyle.Dash
            myPen.DashOffset = 3
            ' 5 px on, 5 px off, with the dash offset shifting where the pattern starts.
            Dim pattern() As Single = {5, 5}
            myPen.DashPattern = pattern
            Dim pCoord(3) As Drawing.Point
            Dim MyOffset As Integer = 20

            ' Maps with the same origin and sign as the support drawers, following ReverseX
            ' and ReverseY.
            Dim Nx As Integer = If(MyG.ReverseX, -1, 1)
            Dim Ny As Integer = If(MyG.ReverseY, -1, 1)
            Dim Xr As Double = If(MyG.ReverseX, MyG.Xmax, MyG.Xmin)
            Dim Yr As Double = If(MyG.ReverseY, MyG.Ymax, MyG.Ymin)
            pCoord(0).X = MyXo + (MySP1.X - Xr) * Nx * MyG.ScaleX 'giunzione tra x e z
            pCoord(0).Y = MyYo + (MySP1.Z - Yr) * Ny * MyG.ScaleY
            pCoord(3).X = MyXo + (MySP2.X - Xr) * Nx * MyG.ScaleX 'giunzione tra x e z
            pCoord(3).Y = MyYo + (MySP2.Z - Yr) * Ny * MyG.ScaleY

            ' The sideways step is multiplied by Nx, so it flips on screen when X is reversed;
            ' with dirc=1 and Nx=-1 it moves 20 px left.
            pCoord(1).X = pCoord(0).X + dirc * Nx * MyOffset
            pCoord(1).Y = pCoord(0).Y
            pCoord(2).X = pCoord(1).X
            ' Point 2 takes its X from point 1 and its Y from point 3, so the last segment is
            ' horizontal. When both heads are at the same height, the vertical segment has zero
            ' length.
            pCoord(2).Y = pCoord(3).Y

            ' AddLines joins the points in array order and leaves the path open.
            Dim myPath As New Drawing2D.GraphicsPath
            myPath.AddLines(pCoord)
            g.DrawPath(myPen, myPath)
            myPath.Dispose()
            myPen.Dispose()

        End Sub

        ''' <summary>
        ''' Exits at once on an empty list; otherwise hands each element to its own Draw with a
        ''' shared transparency level.
        ''' </summary>
        Public Shared Sub DrawSupportElements(ByRef g As Drawing.Graphics, ByRef MySP As List(Of SupportElement), ByRef MyG As GraphSetting,
                                              ByRef MyI As ProjectInformation, ByVal MyXo As Integer, ByVal MyYo As Integer, ByVal SCLLOAD As Double,
                                              ByRef StageCur As Integer, ByRef ShowTransparentB As Boolean, ByRef TranLevel1 As Integer, ByRef ShowStressCheckB As Boolean,
                                              ByRef ResultOptionB As Integer, ByRef MyFont As Drawing.Font, ByRef DS As DesignSection,
                                              ByRef OptShowAtExactX As Boolean, ByRef OptShowTiebackDimB As Boolean, ByRef p3 As Project3D_Deep)

            If MySP.Count = 0 Then Exit Sub
            Dim i As Integer

            ' The transparency is raised to at least ShowTransparentMinSupports; a TranLevel1 of
            ' 40 with a minimum of 80 gives 80.
            Dim TranLevel As Double = Math.Max(ShowTransparentMinSupports, TranLevel1)
            For i = 0 To MySP.Count - 1
                ' Paper style forces the level to 150 and skips inactive elements. Without paper
                ' style, every element is passed to Draw whatever its state.
                If OptionDrawPaperStyle Then
                    TranLevel = 150
                    If MySP.Item(i).IsActive(StageCur) = False Then
                        Continue For
                    End If
                End If
                MySP.Item(i).Draw(g, MyG, MyXo, MyYo, StageCur, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, DS, OptShowTiebackDimB, p3, SCLLOAD)
            Next

        End Sub


        ''' <summary>
        ''' Draws the fixed (grout) part and the strand of a tieback, then optional length
        ''' dimensions, a prestress label and a stress-check label. Colours, widths and labels all
        ''' depend on whether the support is active at MyStage.
        ''' </summary>
        Public Shared Sub DrawTieback(ByRef g As Drawing.Graphics, ByVal MySP As Support, ByVal MyTB As Tieback, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting,
                                      MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer,
                                      ByRef MyFont As Drawing.Font, ByRef OptShowDimsB As Boolean, ByRef DS As DesignSection)

            Dim Xf, Yf, Xu, Yu, xv, yv As Integer
            Dim MyPen As New Drawing.Pen(Color.DimGray)
            Dim txx, tyy As Single
            Dim Sbrush As New Drawing.SolidBrush(Color.Black)
            Dim ScaleX, ScaleY As Double

            ScaleX = MyG.ScaleX
            ScaleY = MyG.ScaleY

            Dim Nx, Ny As Integer
            Dim Xr, Yr As Double
            If MyG.ReverseX = False Then
                Nx = 1
                Xr = MyG.Xmin
            Else
                Nx = -1
                Xr = MyG.Xmax
            End If
            If MyG.ReverseY = False Then
                Ny = 1
                Yr = MyG.Ymin
            Else
                Ny = -1
                Yr = MyG.Ymax
            End If
            Xf = Xo + (MySP.X - Xr) * Nx * ScaleX          'attacco al terreno
            Yf = Yo + (MySP.Z - Yr) * Ny * ScaleY
            Xu = Xo + (MySP.X - MySP.Lfree * Math.Cos(MySP.Angle * Math.PI / 180) - Xr) * Nx * ScaleX   'attacco alla trave
            Yu = Yo + (MySP.Z - MySP.Lfree * Math.Sin(MySP.Angle * Math.PI / 180) - Yr) * Ny * ScaleY
            xv = Xo + (MySP.X - (MySP.Lfree + MySP.Lfix) * Math.Cos(MySP.Angle * Math.PI / 180) - Xr) * Nx * ScaleX   'attacco alla trave
            yv = Yo + (MySP.Z - (MySP.Lfree + MySP.Lfix) * Math.Sin(MySP.Angle * Math.PI / 180) - Yr) * Ny * ScaleY

            MyPen.Color = System.Drawing.Color.DimGray
            MyPen.DashStyle = Drawing2D.DashStyle.Dash
            ' This dashed gray 6 px pen is used for the fixed part only when the support is
            ' inactive.
            MyPen.Width = 6

            If MySP.IsActive(MyStage) Then
                MyPen.DashStyle = Drawing2D.DashStyle.Solid
                MyPen.Color = Color.Black
                MyPen.Width = 8
                If OptionDrawPaperStyle Then MyPen.Width = 4
                MyPen.Width = Math.Max(MyPen.Width, MyTB.Dfix * MyI.ConvDX * ScaleX)
                If ShowTransparentB = True Then MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
                g.DrawLine(MyPen, xv, yv, Xu, Yu)
                MyPen.Color = MyTB.FixColor
                MyPen.Width = MyPen.Width - 2
            End If
            If ShowTransparentB = True Then MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
            ' Index 2 is passed for the fixed part. Any exception is swallowed, leaving the
            ' FixColor or gray already set.
            Try
                If ShowStressCheckB And MySP.IsActive(MyStage) Then MyPen.Color = SupportStressColor(MySP, MyStage, 2, ResultOptionB)
            Catch ex As Exception

            End Try
            g.DrawLine(MyPen, xv, yv, Xu, Yu)

            ' The strand starts at 2 px and is widened by the scaled Dstrand only when MyTB.Type
            ' is 3 or 4. The dash style carries over: dashed when inactive, solid when active.
            MyPen.Width = 2
            If MyTB.Type = 3 Or MyTB.Type = 4 Then MyPen.Width = Math.Max(MyPen.Width, MyTB.Dstrand * MyI.ConvDX * ScaleX)

            MyPen.Color = Color.DimGray
            If MySP.IsActive(MyStage) Then MyPen.Color = MyTB.StrandColor
            If ShowTransparentB = True Then MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
            ' Index 1 is passed for the strand, so it can be coloured apart from the fixed part.
            If MySP.IsActive(MyStage) And ShowStressCheckB Then MyPen.Color = SupportStressColor(MySP, MyStage, 1, ResultOptionB)
            ' The strand runs from far end to head, so it is drawn over the middle of the fixed
            ' part.
            g.DrawLine(MyPen, xv, yv, Xf, Yf)

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'DIMENSIONS
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If OptShowDimsB And MySP.IsActive(MyStage) And MySP.WallIndexEnd < 0 Then  'special case for walls in steps
                ' The offset is half the current strand width plus 6, then negated: a width of 8
                ' gives 4+6=10, so -10.
                Dim mydist As Integer = MyPen.Width / 2 + 6
                Dim txtStr As String

                txtStr = Math.Round(MySP.Lfix, 1) & MyI.UnitL
                mydist *= -1
                If MySP.Lfix > 0 Then
                    ' The endpoint with the smaller X is always passed first, and both dimensions
                    ' use the same offset. A zero length draws no dimension.
                    If xv < Xu Then
                        DrawDimension(g, xv, yv, Xu, Yu, 3, mydist, txtStr, Color.Red, MyFontSmall, Drawing.Pens.Red, True)   'lfix
                    Else
                        DrawDimension(g, Xu, Yu, xv, yv, 3, mydist, txtStr, Color.Red, MyFontSmall, Drawing.Pens.Red, True)   'lfix
                    End If
                End If
                If MySP.Lfree > 0 Then
                    txtStr = Math.Round(MySP.Lfree, 1) & MyI.UnitL
                    If Xu < Xf Then
                        DrawDimension(g, Xu, Yu, Xf, Yf, 3, mydist, txtStr, Color.Red, MyFontSmall, Drawing.Pens.Red, True)   'lfree
                    Else
                        DrawDimension(g, Xf, Yf, Xu, Yu, 3, mydist, txtStr, Color.Red, MyFontSmall, Drawing.Pens.Red, True)   'lfree
                    End If
                End If
            End If

            'prestress
            Dim txtStr2 As String
            ' The label is Prestress(stage)/S, rounded to a whole number. It is also multiplied by
            ' cos(AnglePlane) when DS is Nothing or ShapeType is 3. For 300 with S 2.5 and
            ' AnglePlane 60, this gives 120, or 60 with the cosine.
            If MySP.IsPrestressed(MyStage) And MySP.IsActive(MyStage) Then
                If Not DS Is Nothing Then
                    If DS.ShapeType <> 3 Then
                        txtStr2 = "p " & Math.Round(MySP.Prestress(MyStage) / MySP.S) & " " & MyI.UnitF & "/" & MyI.UnitL
                    Else
                        txtStr2 = "p " & Math.Round(Math.Cos(MySP.AnglePlane * Math.PI / 180) * MySP.Prestress(MyStage) / MySP.S) & " " & MyI.UnitF & "/" & MyI.UnitL
                    End If
                Else
                    txtStr2 = "p " & Math.Round(Math.Cos(MySP.AnglePlane * Math.PI / 180) * MySP.Prestress(MyStage) / MySP.S) & " " & MyI.UnitF & "/" & MyI.UnitL
                End If
                ' Rough centring on the middle of the fixed part: 5 px per character to the left
                ' and 6 px up.
                txx = (xv + Xu) / 2 - txtStr2.Length * 5
                tyy = (yv + Yu) / 2 - 6
                g.DrawString(txtStr2, MyFont, Sbrush, txx, tyy)
            End If

            'stress
            If MySP.IsActive(MyStage) And ShowStressCheckB And Show_MinMax Then

                ' Same value precedence as the reinforcement label: stage, then envelope, then
                ' global envelope.
                Dim txtStressGEO As String = Math.Round(MySP.StressCheckGEO(MyStage), 3)
                If Show_Envelopes Then txtStressGEO = Math.Round(MySP.StressCheckMaxGEO, 3)
                If Show_GlobalEnvelopes Then txtStressGEO = Math.Round(MySP.StressCheckMaxGEOGlobal, 3)
                txtStressGEO = "GEO= " & txtStressGEO
                Dim txtStressSTR As String = Math.Round(MySP.StressCheckSTR(MyStage), 3)
                If Show_Envelopes Then txtStressSTR = Math.Round(MySP.StressCheckMaxSTR, 3)
                If Show_GlobalEnvelopes Then txtStressSTR = Math.Round(MySP.StressCheckMaxSTRGlobal, 3)
                txtStressSTR = "STR= " & txtStressSTR
                Dim txtStress = txtStressGEO & ControlChars.NewLine & txtStressSTR

                ' Same rule as the reinforcement label: shifted left by the full text width when
                ' cos(Angle) is positive, otherwise starting at the far end.
                Dim CosA As Double = Math.Cos(MySP.Angle * Math.PI / 180) / Math.Abs(Math.Cos(MySP.Angle * Math.PI / 180))   'cosA = -1 per anchor inclinato verso sinistra
                If CosA < 0 Then CosA = 0
                txx = xv - g.MeasureString(txtStress, MyFont, 200).ToSize.Width * CosA
                tyy = yv - 0.5 * g.MeasureString(txtStress, MyFont, 200).ToSize.Height
                g.DrawString(txtStress, MyFont, Sbrush, txx, tyy)
            End If
            MyPen.Dispose()
            Sbrush.Dispose()

        End Sub

        ''' <summary>
        ''' Computes the same three points as the tieback drawer but draws no lines, only the
        ''' prestress and stress labels. DS is read without a Nothing check when the support is
        ''' prestressed and active, so callers must supply one in that case.
        ''' </summary>
        Public Shared Sub DrawSupportStressCheck(ByRef g As Drawing.Graphics, ByRef MySP As Support, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting,
                                                 MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer,
                                                 ByRef MyFont As Drawing.Font, ByRef OptShowDimsB As Boolean, ByRef DS As DesignSection)

            Dim Xf, Yf, Xu, Yu, xv, yv As Integer
            Dim MyPen As New Drawing.Pen(Color.DimGray)
            Dim txx, tyy As Single
            Dim Sbrush As New Drawing.SolidBrush(Color.Black)
            Dim ScaleX, ScaleY As Double

            ScaleX = MyG.ScaleX
            ScaleY = MyG.ScaleY

            Dim Nx, Ny As Integer
            Dim Xr, Yr As Double
            If MyG.ReverseX = False Then
                Nx = 1
                Xr = MyG.Xmin
            Else
                Nx = -1
                Xr = MyG.Xmax
            End If
            If MyG.ReverseY = False Then
                Ny = 1
                Yr = MyG.Ymin
            Else
                Ny = -1
                Yr = MyG.Ymax
            End If
            Xf = Xo + (MySP.X - Xr) * Nx * ScaleX          'attacco al terreno
            Yf = Yo + (MySP.Z - Yr) * Ny * ScaleY
            Xu = Xo + (MySP.X - MySP.Lfree * Math.Cos(MySP.Angle * Math.PI / 180) - Xr) * Nx * ScaleX   'attacco alla trave
            Yu = Yo + (MySP.Z - MySP.Lfree * Math.Sin(MySP.Angle * Math.PI / 180) - Yr) * Ny * ScaleY
            xv = Xo + (MySP.X - (MySP.Lfree + MySP.Lfix) * Math.Cos(MySP.Angle * Math.PI / 180) - Xr) * Nx * ScaleX   'attacco alla trave
            yv = Yo + (MySP.Z - (MySP.Lfree + MySP.Lfix) * Math.Sin(MySP.Angle * Math.PI / 180) - Yr) * Ny * ScaleY

            'prestress
            Dim txtStr2 As String
            If MySP.IsPrestressed(MyStage) And MySP.IsActive(MyStage) Then
                ' When ShapeType is 3, the value per unit S is multiplied by cos(AnglePlane);
                ' otherwise it is shown as is.
                If DS.ShapeType <> 3 Then
                    txtStr2 = "p " & Math.Round(MySP.Prestress(MyStage) / MySP.S) & " " & MyI.UnitF & "/" & MyI.UnitL
                Else
                    txtStr2 = "p " & Math.Round(Math.Cos(MySP.AnglePlane * Math.PI / 180) * MySP.Prestress(MyStage) / MySP.S) & " " & MyI.UnitF & "/" & MyI.UnitL
                End If
                ' Uses the same 5 px-per-character centring as the tieback label, so both labels
                ' line up in the same place.
                txx = (xv + Xu) / 2 - txtStr2.Length * 5
                tyy = (yv + Yu) / 2 - 6
                g.DrawString(txtStr2, MyFont, Sbrush, txx, tyy)
            End If

            'stress
            If MySP.IsActive(MyStage) And ShowStressCheckB And Show_MinMax Then

                Dim txtStressGEO As String = Math.Round(MySP.StressCheckGEO(MyStage), 3)
                If Show_Envelopes Then txtStressGEO = Math.Round(MySP.StressCheckMaxGEO, 3)
                If Show_GlobalEnvelopes Then txtStressGEO = Math.Round(MySP.StressCheckMaxGEOGlobal, 3)
                txtStressGEO = "GEO= " & txtStressGEO
                Dim txtStressSTR As String = Math.Round(MySP.StressCheckSTR(MyStage), 3)
                If Show_Envelopes Then txtStressSTR = Math.Round(MySP.StressCheckMaxSTR, 3)
                If Show_GlobalEnvelopes Then txtStressSTR = Math.Round(MySP.StressCheckMaxSTRGlobal, 3)
                txtStressSTR = "STR= " & txtStressSTR
                Dim txtStress = txtStressGEO & ControlChars.NewLine & txtStressSTR

                ' The label is anchored at the far end and placed the same way as in the other
                ' drawers.
                Dim CosA As Double = Math.Cos(MySP.Angle * Math.PI / 180) / Math.Abs(Math.Cos(MySP.Angle * Math.PI / 180))   'cosA = -1 per anchor inclinato verso sinistra
                If CosA < 0 Then CosA = 0
                txx = xv - g.MeasureString(txtStress, MyFont, 200).ToSize.Width * CosA
                tyy = yv - 0.5 * g.MeasureString(txtStress, MyFont, 200).ToSize.Height
                g.DrawString(txtStress, MyFont, Sbrush, txx, tyy)
            End If
            MyPen.Dispose()
            Sbrush.Dispose()

        End Sub


    End Class

End Module
End Namespace
