' Draws the annotations of a 2D design section view: stage dimension lines for the walls, surface
' elevation labels beside the walls, a centred section title, a dashed excavation line with point
' marks, and monitoring overlays such as inclinometers, topographic connectors, sensor connectors
' and inclinometer moment and displacement results. Every routine maps model coordinates to pixels
' the same way: pixel x = Xo + (x - left) * ScaleX and pixel y = Zo + (top - z) * ScaleY. Left and
' top come from the project info or from the graph setting's Xmin and Ymax, so a higher elevation
' plots higher on screen. Each routine creates and disposes its own brushes and pens and keeps no
' state between calls, so the caller only has to pass a Graphics and a GraphSetting whose scales
' already match the view.
Imports System.Drawing.Drawing2D
Imports DeepEx
Imports DeepEx.IO
Imports DeepEx.Math
Imports MathNet.Numerics.Statistics
Imports WinForms = System.Windows.Forms

Imports System.Windows
Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Partial Public Class DrawDeepEX2D





        ''' <summary>
        ''' Draws red dimensions for the first wall at stage MyN. These are the retained height from
        ''' the wall top down to the lower adjacent surface and the embedment below it. When active
        ''' supports on that wall lie within the retained height, it also draws a chain of segment
        ''' dimensions between them and angle marks for tie-backs. It then adds a full-length
        ''' dimension for a right wall and, for shape type 2, a radius label.
        ''' </summary>
        Public Shared Sub Draw_StageDimensions(ByRef g As System.Drawing.Graphics, ByRef MyN As Integer, ByRef MyF As System.Drawing.Font, ByRef MyG As MODgraphs.GraphSetting, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef ST As MOD_StageClass.Stage, ByRef SP As List(Of MOD_Supports.Support), ByRef Xo As Integer, ByRef Zo As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyFont As System.Drawing.Font)
            Dim myBrushBlack As New System.Drawing.SolidBrush(Color.Black)

            Dim Xp1, Yp1, Xp2, Yp2, MaxXlocal, MaxYlocal, MaxTextLocal As Integer, TempS As String
            Dim TempDim As Double
            Dim i As Integer
            Dim Nmark As Integer = 0
            Dim Ymark() As Double
            Dim Xlocal As Single, Ylocal As Integer
            Dim StageDirection As Integer = -1
            ' By default the vertical dimensions stand at the last point of the right surface.
            Dim myX As Double = ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).X
            ' When the right surface starts higher than the left surface ends, the dimensions move
            ' to the left surface's first point instead. They are shifted right by 70 or 50
            ' pixels, converted to model units by dividing by ScaleX. With ScaleX = 10 px per
            ' unit, the shift is 7 or 5 units, the larger one when boreholes are shown on the
            ' side.
            If ST.SurfaceR(0).Y > ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y Then
                StageDirection = 1
                myX = ST.SurfaceL(0).X
                If ShowBoringOnSide >= BoringShow_OnSide Then
                    myX += 70 / MyG.ScaleX
                Else
                    myX += 50 / MyG.ScaleX

                End If
            End If
            'New dimension plusminus
            If DS.UseRightWall Then
                ' With a right wall, the x is pulled to 60% of its distance from the right
                ' surface's first point, measured from the wall x. For example, myX 20,
                ' SurfaceR(0).X 10 and MyW.X 0 give 6.
                myX = (myX - ST.SurfaceR(0).X) * 0.6 + MyW.X
            End If

            TempDim = MyW.Top
            ' TempDim is the retained height: the wall top minus the lower of the left surface's
            ' last elevation and the right surface's first elevation. For example, top 0 with
            ' surfaces at -5 and -3 gives 5.
            TempDim = MyW.Top - System.Math.Min(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y)

            ' When the wall top is at or below the lower surface, no first-wall dimensions,
            ' support chain or tie-back angles are drawn.
            If TempDim > 0 Then
                'First positive dimention
                Xp1 = Xo + (MyW.X + (-MyW.X + myX) - MyI.Left) * MyG.ScaleX
                Yp1 = Zo + (MyI.Top - MyW.Top) * MyG.ScaleY
                Yp2 = Zo + (MyI.Top - (MyW.Top - TempDim)) * MyG.ScaleY
                TempS = System.Math.Round(TempDim, 2) & " " & MyI.UnitL
                ' Upper segment: from the wall top down by the retained height.
                DrawDimension(g, Xp1, Yp2, Xp1, Yp1, 10, 0, TempS, Color.Red, MyFont)
                Xp1 = Xo + (MyW.X + (-MyW.X + myX) - MyI.Left) * MyG.ScaleX
                Yp1 = Zo + (MyI.Top - (MyW.Top - TempDim)) * MyG.ScaleY
                ' Lower segment: from the excavation level to the wall toe at Top - L, labelled L
                ' - TempDim.
                Yp2 = Zo + (MyI.Top - (MyW.Top - MyW.L)) * MyG.ScaleY
                TempS = System.Math.Round(MyW.L - TempDim, 2) & " " & MyI.UnitL
                ' For an inclined wall without the RT option, the vertical projection
                ' L·cos(BetaWall) replaces L. For example, L 10 at 60 degrees gives a toe 5 below
                ' the top.
                If Not MyW.UseRT_Wall And MyW.WallIsInclined Then
                    Yp2 = Zo + (MyI.Top - (MyW.Top - MyW.L * System.Math.Cos(RAD(MyW.BetaWall)))) * MyG.ScaleY
                    TempS = System.Math.Round(MyW.L * System.Math.Cos(RAD(MyW.BetaWall)) - TempDim, 2) & " " & MyI.UnitL
                End If
                ' Skipped when both ends land on the same pixel row, for example when the toe sits
                ' at the excavation level.
                If Yp2 <> Yp1 Then
                    DrawDimension(g, Xp1, Yp2, Xp1, Yp1, 10, 0, TempS, Color.Red, MyFont)
                End If
                ' MeasureString with a layout width of 100 wraps long labels. The resulting width
                ' plus 20 px is the leftward offset of the support chain below.
                Xlocal = g.MeasureString(TempS, MyFont, 100).ToSize.Width + 20

                ' Ymark collects the chain's breakpoints, starting with the wall top. Nmark is the
                ' index of the last one filled.
                ReDim Preserve Ymark(0)
                Ymark(0) = MyW.Top

                'checkmark for hidden Dimension text fo superior supports
                If SP.Count <> 0 Then
                    For i = 0 To SP.Count - 1
                        ' A support joins the chain only when it is attached to wall index 0 at
                        ' either end, is active at stage MyN and lies between the wall top and the
                        ' excavation level inclusive.
                        If SP(i).WallIndex = 0 Or SP(i).WallIndexEnd = 0 Then
                            If SP(i).IsActive(MyN) Then
                                If SP(i).Z <= MyW.Top And SP(i).Z >= MyW.Top - TempDim Then
                                    Nmark = Nmark + 1
                                    ReDim Preserve Ymark(Nmark)
                                    Ymark(Nmark) = SP(i).Z
                                End If
                            End If
                        End If
                    Next i
                End If


                ' When no support qualified, neither the chain nor any tie-back angle is drawn.
                If Nmark > 0 Then
                    Dim ii As Integer
                    ' Exchange sort into descending elevation, so the chain runs from the top
                    ' down.
                    For i = 0 To Nmark - 1
                        For ii = i + 1 To Nmark
                            If Ymark(i) < Ymark(ii) Then
                                SwapValues(Ymark(i), Ymark(ii))
                            End If
                        Next ii
                    Next i
                    ' The excavation level is appended last, so the chain closes at TempDim below
                    ' the top. For example, top 0, supports at -2 and -4 and TempDim 6 give
                    ' segments of 2, 2 and 2.
                    Nmark = Nmark + 1
                    ReDim Preserve Ymark(Nmark)
                    Ymark(Nmark) = MyW.Top - TempDim

                    ' The support chain's x is myX in model units, as for the overall dimensions. It is then shifted left
                    ' by the width of the measured label plus 20 px.
                    Xp1 = Xo + (MyW.X + (-MyW.X + myX) - MyI.Left) * MyG.ScaleX - Xlocal

                    For i = 0 To Nmark - 1
                        ' The strict comparison skips zero-length segments, such as a support
                        ' placed exactly at the wall top.
                        If Ymark(i) > Ymark(i + 1) Then
                            Yp1 = Zo + (MyI.Top - Ymark(i)) * MyG.ScaleY
                            Yp2 = Zo + (MyI.Top - Ymark(i + 1)) * MyG.ScaleY
                            TempS = System.Math.Round(Ymark(i) - Ymark(i + 1), 2) & " " & MyI.UnitL
                            DrawDimension(g, Xp1, Yp2, Xp1, Yp1, 10, 0, TempS, Color.Red, MyFont)
                        End If
                    Next i
                    ' Angle marks go to every active tie-back in SP, not only the supports
                    ' filtered into the chain above.
                    For i = 0 To SP.Count - 1
                        If SP(i).IsActive(MyN) Then
                            If SP(i).Type = ST_TYP.TIE_BACK Then
                                ' Horizontal tie-backs (0 or 180 degrees) get no angle mark.
                                If SP(i).Angle <> 180 And SP(i).Angle <> 0 Then
                                    'Local angle
                                    'first point
                                    If SP(i).Angle < 90 Then
                                        Xp1 = Xo + (SP(i).X - MyI.Left) * MyG.ScaleX
                                        Yp1 = Zo + (MyI.Top - SP(i).Z) * MyG.ScaleY

                                        ' The inclined arm ends 60 px along the tie-back
                                        ' direction. Its vertical part is scaled by ScaleY/ScaleX
                                        ' so it follows the on-screen slope when the axes differ.
                                        ' MaxXlocal and Yp2 hold that end; MaxYlocal and Xp2 hold
                                        ' the end of the horizontal arm.
                                        MaxXlocal = Xp1 - 60 * System.Math.Cos(SP(i).Angle * System.Math.PI / 180)
                                        MaxYlocal = Xp1 - 60
                                        Xp2 = Yp1
                                        Yp2 = Yp1 + 60 * System.Math.Sin(SP(i).Angle * System.Math.PI / 180) * MyG.ScaleY / MyG.ScaleX
                                        TempS = System.Math.Round(SP(i).Angle, 2) & " deg"
                                        DrawDimensionAngle(g, Xp1, Yp1, MaxYlocal, Xp2, MaxXlocal, Yp2, 1, 10, 40, TempS, Color.Red, MyFont)
                                    Else
                                        Xp1 = Xo + (SP(i).X - MyI.Left) * MyG.ScaleX
                                        Yp1 = Zo + (MyI.Top - SP(i).Z) * MyG.ScaleY

                                        MaxXlocal = Xp1 - 60 * System.Math.Cos(SP(i).Angle * System.Math.PI / 180)
                                        MaxYlocal = Xp1 + 60
                                        Xp2 = Yp1
                                        Yp2 = Yp1 + 60 * System.Math.Sin(SP(i).Angle * System.Math.PI / 180) * MyG.ScaleY / MyG.ScaleX
                                        TempS = System.Math.Round(180 - SP(i).Angle, 2) & " deg"
                                        ' For angles of 90 or more, the inclined-arm point is
                                        ' passed before the horizontal-arm point, the reverse of
                                        ' the branch above.
                                        DrawDimensionAngle(g, Xp1, Yp1, MaxXlocal, Yp2, MaxYlocal, Xp2, 1, 10, 40, TempS, Color.Red, MyFont)

                                    End If
                                End If
                            ElseIf SP(i).Type = ST_TYP.TIE_BACK_UNDER_WALL Then
                                Xp1 = Xo + (SP(i).X - MyI.Left) * MyG.ScaleX
                                Yp1 = Zo + (MyI.Top - SP(i).Z) * MyG.ScaleY

                                MaxXlocal = Xp1 - 60 * System.Math.Cos(SP(i).Angle * System.Math.PI / 180)
                                MaxYlocal = Xp1 + 60
                                Xp2 = Yp1
                                Yp2 = Yp1 + 60 * System.Math.Sin(SP(i).Angle * System.Math.PI / 180) * MyG.ScaleY / MyG.ScaleX
                                If SP(i).Angle < 90 Then
                                    TempS = System.Math.Round(SP(i).Angle, 2) & " deg"
                                    MaxYlocal = Xp1 - 60
                                Else
                                    TempS = System.Math.Round(180 - SP(i).Angle, 2) & " deg"
                                End If
                                DrawDimensionAngle(g, Xp1, Yp1, MaxYlocal, Xp2, MaxXlocal, Yp2, 1, 10, 40, TempS, Color.Red, MyFont)
                            End If
                        End If


                    Next
                End If


            End If
            'right wall


            If DS.UseRightWall Then
                ' Right wall: a full-length L dimension for staging 1, drawn 70 px left of its
                ' right surface's last point. Here myX is already in pixels and is measured from
                ' Xmin rather than the project left.
                i = DS.Staging(1).S(MyN).SurfaceR.GetUpperBound(0)
                StageDirection = 1
                myX = Xo + (DS.Staging(1).S(MyN).SurfaceR(i).X - MyG.Xmin) * MyG.ScaleX
                myX = myX - 70
                ' Xp2 and Xp1 hold pixel y values here: the right wall's toe and top.
                Xp2 = Zo + (MyI.Top - (DS.Staging(1).MyWall.Top - DS.Staging(1).MyWall.L)) * MyG.ScaleY
                Xp1 = Zo + (MyI.Top - DS.Staging(1).MyWall.Top) * MyG.ScaleY
                TempS = System.Math.Round(DS.Staging(1).MyWall.L, 2) & " " & MyI.UnitL
                If Xp2 <> Xp1 Then DrawDimension(g, myX, Xp2, myX, Xp1, 10, 0, TempS, Color.Red, MyFont)
            End If
            'excavation
            If DS.ShapeType = 2 Then
                'excavation
                Xp1 = Xo + ((DS.Staging(0).S(MyN).SurfaceR(0).X + DS.Staging(0).MyWall.X) / 2 - MyI.Left) * MyG.ScaleX
                ' Shape type 2 draws a horizontal dimension at the wall top. It runs from the left
                ' surface's first point to the midpoint between the right surface's first point
                ' and the wall x. The label is that midpoint minus the project left, so
                ' SurfaceR(0).X 4, wall X 6 and left 0 give r= 5.
                MaxYlocal = Xo + (DS.Staging(0).S(MyN).SurfaceL(0).X - MyI.Left) * MyG.ScaleX
                Yp2 = Zo + (MyI.Top - DS.Staging(0).MyWall.Top) * MyG.ScaleY
                TempS = "r= " & System.Math.Round((DS.Staging(0).S(MyN).SurfaceR(0).X + DS.Staging(0).MyWall.X) / 2 - DS.ProjectInfo.Left, 2) & DS.ProjectInfo.UnitL
                DrawDimension(g, MaxYlocal, Yp2, Xp1, Yp2, 5, -20, TempS, Color.Red, MyFont)
            End If
            myBrushBlack.Dispose()

        End Sub

        ''' <summary>
        ''' Writes "El." labels at the ground surfaces next to each wall for stage MyN. The flags
        ''' returned by SingleStageSurfaceAlpha, together with myXL and myXR, decide whether each
        ''' label sits inside or outside its surface end. Any exception silently drops the labels
        ''' not yet drawn, and the brush is still disposed afterwards.
        ''' </summary>
        Public Shared Sub Draw_SurfaceEL_nextToWalls(ByRef g As System.Drawing.Graphics, ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFont As System.Drawing.Font)
            Dim i As Integer

            Dim myBrushBlack As New System.Drawing.SolidBrush(Color.Black)
            Dim ShowLabels As Boolean, ShowLabelsR As Boolean
            Dim CoordinateLabels As String
            Dim Zlocal, Ylocal As Integer, Xlocal As Integer
            Dim Xpos As Integer, TextWidth As Integer
            Dim myXL As Double, myXR As Double

            Try

                ShowLabels = MOD_DeepCalculator.SingleStageSurfaceAlpha(myXL, DS.Staging(0).S(MyN), True)
                ShowLabelsR = MOD_DeepCalculator.SingleStageSurfaceAlpha(myXR, DS.Staging(0).S(MyN), False)


                CoordinateLabels = "G"

                ' The height of a single letter sets the line height. Every label is raised by one
                ' line height so it sits above the surface, and a third of it serves as the
                ' horizontal gap.
                Ylocal = g.MeasureString(CoordinateLabels, MyFont).Height
                Xlocal = Ylocal / 3

                'Surface EL.
                i = DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)
                ' The left label shows the elevation of the left surface's last point, rounded to
                ' 3 decimals.
                CoordinateLabels = "El. " & System.Math.Round(DS.Staging(0).S(MyN).SurfaceL(i).Y, 3) & " " & MyI.UnitL
                Zlocal = Yo + (MyG.Ymax - DS.Staging(0).S(MyN).SurfaceL(i).Y) * MyG.ScaleY - Ylocal
                ' When the flag is false or myXL is nonzero, the label is right-aligned to end one
                ' line height left of the last left-surface point. Otherwise it starts one line
                ' height right of the first left-surface point.
                If Not ShowLabels Or myXL <> 0 Then
                    TextWidth = g.MeasureString(CoordinateLabels, MyFont).ToSize.Width
                    Xpos = Xo + (DS.Staging(0).S(MyN).SurfaceL(i).X - MyG.Xmin) * MyG.ScaleX - Ylocal - TextWidth
                Else
                    Xpos = Xo + (DS.Staging(0).S(MyN).SurfaceL(0).X - MyG.Xmin) * MyG.ScaleX + Ylocal
                End If

                g.DrawString(CoordinateLabels, MyFont, myBrushBlack, Xpos, Zlocal)
                i = 0
                ' The right label shows the elevation of the right surface's first point. By
                ' default it starts a third of a line height to the right of that point.
                Zlocal = Yo + (MyG.Ymax - DS.Staging(0).S(MyN).SurfaceR(i).Y) * MyG.ScaleY - Ylocal
                CoordinateLabels = "El. " & System.Math.Round(DS.Staging(0).S(MyN).SurfaceR(i).Y, 3) & " " & MyI.UnitL
                If Not ShowLabelsR Then
                    Xpos = Xo + (DS.Staging(0).S(MyN).SurfaceR(i).X - MyG.Xmin) * MyG.ScaleX + Xlocal
                Else
                    If myXR <> 0 Then
                        Xpos = Xo + (DS.Staging(0).S(MyN).SurfaceR(i).X - MyG.Xmin) * MyG.ScaleX + Xlocal
                    Else
                        ' Only when the flag is true and myXR is zero does the label move to the
                        ' right surface's far end, right-aligned against it.
                        i = DS.Staging(0).S(MyN).SurfaceR.GetUpperBound(0)
                        TextWidth = g.MeasureString(CoordinateLabels, MyFont).ToSize.Width
                        ' With a right wall, the label is instead right-aligned 10 px left of the
                        ' midpoint of the right surface. For example, first point x 10 and last
                        ' point x 30 give an edge at x 20.
                        If Not DS.UseRightWall Then Xpos = Xo + (DS.Staging(0).S(MyN).SurfaceR(i).X - MyG.Xmin) * MyG.ScaleX - Xlocal - TextWidth Else Xpos = Xo + (DS.Staging(0).S(MyN).SurfaceR(i).X - 0.5 * (DS.Staging(0).S(MyN).SurfaceR(i).X - DS.Staging(0).S(MyN).SurfaceR(0).X) - MyG.Xmin) * MyG.ScaleX - 10 - TextWidth
                    End If
                End If

                g.DrawString(CoordinateLabels, MyFont, myBrushBlack, Xpos, Zlocal)


                'Surface EL.
                If DS.UseRightWall Then
                    ' The second wall's left-surface label uses the flag and myXR computed from
                    ' staging 0's right side. It is drawn only when the flag is false and myXR is
                    ' nonzero.
                    If Not ShowLabelsR And myXR <> 0 Then
                        i = DS.Staging(1).S(MyN).SurfaceL.GetUpperBound(0)
                        Zlocal = Yo + (MyG.Ymax - DS.Staging(1).S(MyN).SurfaceL(i).Y) * MyG.ScaleY - Ylocal
                        CoordinateLabels = "El. " & System.Math.Round(DS.Staging(1).S(MyN).SurfaceL(i).Y, 3) & " " & MyI.UnitL
                        TextWidth = g.MeasureString(CoordinateLabels, MyFont).ToSize.Width
                        Xpos = Xo + (DS.Staging(1).S(MyN).SurfaceL(i).X - MyG.Xmin) * MyG.ScaleX - Xlocal
                        g.DrawString(CoordinateLabels, MyFont, myBrushBlack, Xpos, Zlocal)
                    End If
                    ' The flag and myXR are recomputed from staging 1 before its right-surface
                    ' label is placed.
                    ShowLabelsR = MOD_DeepCalculator.SingleStageSurfaceAlpha(myXR, DS.Staging(1).S(MyN), True)
                    i = 0
                    Zlocal = Yo + (MyG.Ymax - DS.Staging(1).S(MyN).SurfaceR(i).Y) * MyG.ScaleY - Ylocal
                    CoordinateLabels = "El. " & System.Math.Round(DS.Staging(1).S(MyN).SurfaceR(i).Y, 3) & " " & MyI.UnitL
                    ' The label starts just right of the first right-surface point unless the flag
                    ' is true and myXR is zero. In that case it is right-aligned 10 px left of the
                    ' surface's last point.
                    If Not ShowLabelsR Or myXR <> 0 Then
                        Xpos = Xo + (DS.Staging(1).S(MyN).SurfaceR(i).X - MyG.Xmin) * MyG.ScaleX + Xlocal
                    Else
                        i = DS.Staging(1).S(MyN).SurfaceR.GetUpperBound(0)
                        TextWidth = g.MeasureString(CoordinateLabels, MyFont).ToSize.Width
                        Xpos = Xo + (DS.Staging(1).S(MyN).SurfaceR(i).X - MyG.Xmin) * MyG.ScaleX - 10 - TextWidth
                    End If
                    g.DrawString(CoordinateLabels, MyFont, myBrushBlack, Xpos, Zlocal)
                End If
            Catch ex As Exception

            End Try
            myBrushBlack.Dispose()

        End Sub

        ''' <summary>
        ''' Centres the title across MyWidth, shifted 20 px left of myXo and placed 60 px above
        ''' MyYo. For example, myXo 100, width 400 and a text 80 px wide put the text at x 240.
        ''' </summary>
        Public Shared Sub DrawSectionName(ByRef g As System.Drawing.Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, myXo As Integer, MyYo As Integer, ByRef TempS As String, ByRef MyFont As System.Drawing.Font)
            Dim myBrushBlack As New System.Drawing.SolidBrush(Color.Black)

            Dim Xlocal As Integer, Ylocal As Integer
            Dim stringSize As SizeF = g.MeasureString(TempS, MyFont)
            Ylocal = MyYo - 60
            Xlocal = myXo - 20 + MyWidth / 2 - stringSize.Width / 2
            g.DrawString(TempS, MyFont, myBrushBlack, Xlocal, Ylocal)
            myBrushBlack.Dispose()

        End Sub

        ''' <summary>
        ''' Draws a dashed polyline through the points MyXP/MyYP and a surface mark at each point,
        ''' but only when the graph's ReverseY is set. MyYP must have at least as many entries as
        ''' MyXP, since both are indexed up to MyXP's upper bound. Any exception ends drawing
        ''' silently before the pen, font and brushes are disposed.
        ''' </summary>
        Public Shared Sub DrawExcavate(ByRef g As System.Drawing.Graphics, ByRef MyXP() As Double, ByRef MyYP() As Double, MyStage As Integer, Xo As Integer, Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, MyI As MODprojectInfo.ProjectInformation, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyPenColor As Color)
            Dim n As Integer
            Dim i As Integer
            Dim myPen As New Pen(MyPenColor)

            myPen.Width = 1
            myPen.DashStyle = Drawing2D.DashStyle.Dash
            Dim xp0 As Integer, yp0 As Integer, xp1 As Integer, yp1 As Integer
            Dim MarkFont As New System.Drawing.Font("Arial", 8, FontStyle.Regular)
            Dim myBrushBlack As New System.Drawing.SolidBrush(Color.Black)
            Dim myBrushRed As New System.Drawing.SolidBrush(Color.Black)
            Dim LMarkX As Integer
            Dim Mxscale As Double = MyG.ScaleX
            Dim Myscale As Double = MyG.ScaleY

            Try
                'draw left + right

                n = MyXP.GetUpperBound(0)

                ' With ReverseY false, nothing is drawn at all.
                If MyG.ReverseY Then
                    'right surface
                    If n < 1 Then

                    Else
                        yp0 = Yo + (MyG.Ymax - MyYP(0)) * Myscale
                        xp0 = Xo + (MyXP(0) - MyG.Xmin) * Mxscale
                        ' Each segment joins the previous point to the current one, then carries
                        ' the current point forward as the next start.
                        For i = 1 To n
                            yp1 = Yo + (MyG.Ymax - MyYP(i)) * Myscale
                            xp1 = Xo + (MyXP(i) - MyG.Xmin) * Mxscale
                            g.DrawLine(myPen, xp0, yp0, xp1, yp1)
                            xp0 = xp1
                            yp0 = yp1
                        Next i
                    End If

                    If Not n < 0 Then
                        For i = 0 To n
                            yp1 = Yo + (MyG.Ymax - MyYP(i)) * Myscale
                            xp1 = Xo + (MyXP(i) - MyG.Xmin) * Mxscale
                            ' Every mark uses the first surface setting of the design section.
                            DrawMark(g, xp1, yp1, DS.SurfaceSettings(0))
                        Next i
                    End If

                End If
            Catch ex As Exception

            End Try
            myPen.Dispose()
            MarkFont.Dispose()
            myBrushBlack.Dispose()
            myBrushRed.Dispose()
        End Sub


        ''' <summary>
        ''' Returns at once when the section has no inclinometer list or an empty one. Otherwise
        ''' each viewer draws itself for MyDate, using the viewer type's shared ShowDX, TYPE_GRAPH
        ''' and MySite settings.
        ''' </summary>
        Public Shared Sub DrawInclinoOnSection(ByRef g As System.Drawing.Graphics, ByRef MyDate As Date, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Width As Integer)
            If DS.Inclino Is Nothing Then Exit Sub
            If DS.Inclino.Count = 0 Then Exit Sub
            For Each clsInc As MOD_InclinoViewer.InclinoViewer In DS.Inclino
                clsInc.Draw(g, MyDate, Xo, Yo, Width, MOD_InclinoViewer.InclinoViewer.ShowDX, MOD_InclinoViewer.InclinoViewer.TYPE_GRAPH, MyG, MOD_InclinoViewer.MySite)
            Next

        End Sub

        ''' <summary>
        ''' Overlays monitoring data on the section: inclinometers, topographic connectors, sensor
        ''' connectors, then inclinometer moment and displacement results and topographic wall
        ''' displacements. Each of the first three sits in its own Try, so one failing overlay does
        ''' not stop the others. The result block shares one Try, so a failure there skips
        ''' everything after it.
        ''' </summary>
        Public Shared Sub DrawConnectedSiteMasterData(ByRef g As Graphics, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef myLocalXY As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer, ByRef TopoConnectDetects As List(Of MOD_NewDrawingFunctions.DetectionPath), ByRef MyS As MOD_InclinoViewer.Saite)
            Try
                DrawInclinoOnSection(g, DS.MyPlotDate, myLocalXY, Xo, Zo, DS, 150)
            Catch ex As Exception
            End Try

            Try
                MOD_TopoMonitoringDrawing.TopoMonitoringDrawing.DrawTopoConnectors(DS.TopoConnects, g, Xo, Zo, myLocalXY, DS.ProjectInfo, TopoConnectDetects)
            Catch ex As Exception
            End Try


            Try
                MOD_SensorConnectorDS_Drawing.SensorConnectorDS_Drawing.DrawToDesignSection(g, DS, MyS, myLocalXY, Xo, Zo)
            Catch ex As Exception
            End Try


            Dim ShowPredictedInclinometers As Boolean
            Dim ShowDX As Boolean
            Dim ResPlot As Double

            Try
                ' For an uncalculated section, both moments and displacements are enabled. For a
                ' calculated one, each is enabled only when its DrawMyResults flag (8 for moments,
                ' 10 for displacements) is off, and displacements are also forced on by
                ' ShowDXpredicted.
                If Not DS.IsCalculated Then
                    ShowPredictedInclinometers = True 'and shows the fitted ones
                    ShowDX = True

                Else
                    '**************     Show Inclinometer M stage
                    If Not MOD_DrawDeepEX2D.DrawMyResults(8) Then ShowPredictedInclinometers = True
                    '**************     Show Inclinometer DX stage
                    If Not MOD_DrawDeepEX2D.DrawMyResults(10) Then ShowDX = True
                    'Show predicted dX
                    If InclinometerMomentResult.ShowDXpredicted Then ShowDX = True
                End If
                ' ********************************************************************************!>   DRAW SP predicted Inclinometer 
                If ShowPredictedInclinometers Then
                    If InclinometerMomentResult.ShowM Then
                        InclinometerMomentResult.Draw_Moments(g, myLocalXY, InclinometerMomentResult.ScaleMoment, Xo, Zo, MyFontMEdium, DS.ProjectInfo, DS.InclinoMomentFits, 150)
                    End If
                    If InclinometerMomentResult.ShowMstage Then
                        Dim cs As New List(Of MOD_InclinometerMomentConnector.InclinometerMomentResult)
                        ' The loop runs to GetNumberOfWalls inclusive and collects, for each wall,
                        ' the stage MyN reading whose read type is above zero.
                        For ig = 0 To DS.GetNumberOfWalls()
                            If DS.Staging(ig).S(MyN).InclinoReadType > 0 Then
                                If DS.Staging(ig).S(MyN).InclinoRead IsNot Nothing Then
                                    cs.Add(DS.Staging(ig).S(MyN).InclinoRead)
                                End If
                            End If
                        Next
                        If cs.Count > 0 Then
                            InclinometerMomentResult.Draw_Moments(g, myLocalXY, InclinometerMomentResult.ScaleMoment, Xo, Zo, MyFontMEdium, DS.ProjectInfo, cs, 150)
                        End If
                    End If
                End If
                If ShowDX Then
                    If InclinometerMomentResult.ShowDXstage Or InclinometerMomentResult.ShowDXfitted Or InclinometerMomentResult.ShowDXpredicted Then
                        Dim cs As New List(Of MOD_InclinometerMomentConnector.InclinometerMomentResult)
                        Dim ShowDXpredicted As Boolean = False
                        ' Readings from walls with a read type above zero always count and enable
                        ' the local ShowDXpredicted flag. Readings from other walls are added only
                        ' under the global predicted flag and cannot by themselves enable drawing.
                        For ig = 0 To DS.GetNumberOfWalls()
                            If DS.Staging(ig).S(MyN).InclinoReadType > 0 Then
                                If DS.Staging(ig).S(MyN).InclinoRead IsNot Nothing Then
                                    cs.Add(DS.Staging(ig).S(MyN).InclinoRead)
                                    ShowDXpredicted = True
                                End If
                            Else
                                If InclinometerMomentResult.ShowDXpredicted Then
                                    If DS.Staging(ig).S(MyN).InclinoRead IsNot Nothing Then
                                        cs.Add(DS.Staging(ig).S(MyN).InclinoRead)
                                    End If
                                End If
                            End If
                        Next

                        If cs.Count > 0 Then
                            If ShowDXpredicted Then
                                If InclinometerMomentResult.ShowDXstage Then
                                    ' ResPlot is set to 0 before each displacement call.
                                    ResPlot = 0
                                    InclinometerMomentResult.Draw_Displacements(g, myLocalXY, ResPlot, Xo, Zo, MyFontMEdium, DS.ProjectInfo, cs, 150)
                                End If

                                If InclinometerMomentResult.ShowDXfitted Then
                                    ResPlot = 0
                                    InclinometerMomentResult.Draw_DisplacementsFitted(g, myLocalXY, ResPlot, Xo, Zo, MyFontMEdium, DS.ProjectInfo, cs, 150, True)
                                End If
                            End If
                        End If
                    End If

                End If

                'Retaining  wall Deformation

                If TopoPointConnectorDS.ShowResult.Count > 0 Then
                    If DS.TopoConnects.TopoContain.Items.Count > 0 Then
                        ' If ResPlot is still zero here, the scale makes the largest displacement
                        ' span 150 px. For example, MaxDX 0.05 gives 3000.
                        If ResPlot = 0 Then ResPlot = 150 / TopoMonitoringDrawing.MaxDX
                        TopoMonitoringDrawing.DrawTopoConnectorDSdisplacements(DS.TopoConnects, g, Xo, Zo, myLocalXY, DS.ProjectInfo, MyS, DS.MyPlotDate, ResPlot, TopoPointConnectorDS.ShowResult, DS)
                    End If
                End If


            Catch ex As Exception

            End Try

        End Sub
    End Class
End Module
End Namespace
