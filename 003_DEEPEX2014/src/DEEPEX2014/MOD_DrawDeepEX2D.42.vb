' Draws pipe-path result plots with GDI+. Per-point values are drawn as a filled band beside a
' polyline, with optional arrows and min/max labels, and stress-check ratios are drawn as coloured
' segments in elevation (X–Z) or plan (X–Y). Every routine maps model coordinates to pixels the
' same way: X is measured from MyG.Xmin and the vertical axis from MyG.Ymax, each times its scale
' and shifted by Xo/Yo. The small wrappers near the end copy one field per point into an array and
' pass it to Draw_Along_PointsHDD_2D through Draw_HDD_2D_ValuesAlongVertical.
' Draw_Along_PointsSingle calls PlotValuesLocalMaxMin with the same VALS array it plotted, so the
' labels sit at the tips of the drawn band.
Imports MathNet.Numerics.LinearAlgebra
Imports DEEPEXLINKCSHARP
Imports System.Math
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.TM_SendErrorLetter
Imports DEEPEX2014.MOD_READdxf

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D

    Partial Public Class DrawDeepEX2D
        ''' <summary>
        ''' Draws function values VALS Along Curved Line
        ''' </summary>
        Public Shared Sub Draw_Along_PointsSingle(ByRef RES As HydFractureStageResults, ByRef g As System.Drawing.Graphics,
                               ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double,
                               ByRef MyFillBrush As System.Drawing.SolidBrush, ByVal MyPen As System.Drawing.Pen, ByRef Offset As Double,
                               ByRef TYPE As Integer, ByVal iR As Integer, ByVal MyUnit As String, Optional DrawArrowsB As Boolean = False, Optional DXmin As Integer = 100)

            ' The pixel coordinates are Integer, so each Double expression assigned to them is
            ' rounded to the nearest whole pixel, with halves going to even.
            Dim i As Integer, X1 As Integer, X2 As Integer, Y1 As Integer, Y2 As Integer
            Dim MyFont As New Font("Arial", 8, FontStyle.Regular)
            Dim PolygonBrush As New SolidBrush(Color.Black)
            Dim MyTextBrush As New SolidBrush(Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim PolygonPath As New System.Drawing.Drawing2D.GraphicsPath
            Dim j As Integer
            ' j is the last point index, and VALS(j) allocates j+1 slots, one per point. Indexing
            ' PT(1) further down needs at least two points; with fewer, the exception is caught
            ' and only the disposal and min/max steps run.
            j = RES.PT.Count - 1

            'vals(i)
            Dim VALS(j) As Double
            ' The dashed pen keeps the outline colour and draws the ordinate from the baseline to
            ' the value tip at each point.
            Dim dashedPen As New System.Drawing.Pen(MyPen.Color)
            dashedPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
            Dim Ang As Double

            Try
                ' TYPE picks which per-point field is plotted. Any other TYPE leaves VALS all
                ' zero, so the band collapses onto the baseline and the arrow step draws nothing,
                ' because it skips zero values.
                Select Case TYPE
                    Case 0 'pressure
                        For i = 0 To j
                            VALS(i) = RES.PT(i).pMAX

                        Next
                    Case 1 'velocity
                        For i = 0 To j
                            VALS(i) = RES.PT(i).uFluid

                        Next
                    Case 2 'Shear Stress
                        For i = 0 To j
                            VALS(i) = RES.PT(i).sv

                        Next
                    Case 3 'velocity
                        For i = 0 To j
                            VALS(i) = RES.PT(i).u

                        Next
                    Case 4
                        For i = 0 To j
                            VALS(i) = RES.PT(i).INST.TotalThrustToPoint
                        Next
                    Case 5
                        For i = 0 To j
                            VALS(i) = RES.PT(i).SettlementDX
                        Next
                    Case 6
                        For i = 0 To j
                            VALS(i) = RES.PT(i).pMIN
                        Next
                    Case 7
                        For i = 0 To j
                            VALS(i) = RES.PT(i).pALLOW
                        Next

                End Select

                ' The first point has no preceding segment, so it takes the normal of the first
                ' segment: the segment angle plus 90°. If FindAnglefromX returns 0 for a segment
                ' running in +X, Ang is π/2, Cos = 0 and Sin = 1, and a positive value is drawn
                ' straight up on screen.
                Ang = FindAnglefromX(RES.PT(0).PT, RES.PT(1).PT)
                Ang = Ang + Math.PI / 2

                'DEEPEX X
                i = 0
                ' Baseline point: the model point mapped to pixels, then moved Offset model units
                ' along the normal. Example: Xo = 50, Xmin = 10, X = 30, ScaleX = 2 gives 50 +
                ' 20·2 = 90 px before the offset. Screen Y grows downward, hence Ymax − Y and the
                ' opposite signs on the Sin and Cos terms.
                Y1 = Yo + (MyG.Ymax - RES.PT(i).PT.Y) * ScaleY + Offset * Sin(Ang) * ScaleY
                X1 = Xo + (RES.PT(i).PT.X - MyG.Xmin) * ScaleX - Offset * Cos(Ang) * ScaleX
                ' Value tip: the baseline point plus VALS·SCLDraw pixels along the normal. SCLDraw
                ' acts directly in pixels and is not multiplied by ScaleX/ScaleY, unlike the
                ' Offset term.
                Y2 = Yo + (MyG.Ymax - RES.PT(i).PT.Y) * ScaleY - VALS(i) * SCLDraw * Sin(Ang) + Offset * Sin(Ang) * ScaleY
                X2 = Xo + (RES.PT(i).PT.X - MyG.Xmin) * ScaleX + VALS(i) * SCLDraw * Cos(Ang) - Offset * Cos(Ang) * ScaleX
                ' The first edge of the closed outline runs from the first baseline point out to
                ' its value tip.
                PolygonPath.AddLine(X1, Y1, X2, Y2)

                ' The current tip becomes the start of the next outline edge, so the outer edge is
                ' a continuous polyline from tip to tip.
                X1 = X2
                Y1 = Y2
                For i = 1 To j

                    'changes line direction
                    If NodesMatchPlan(RES.PT(i - 1).PT, RES.PT(i).PT, True) = False Then

                        Ang = FindAnglefromX(RES.PT(i - 1).PT, RES.PT(i).PT)
                        Ang = Ang + Math.PI / 2
                        ' At an interior point where the next segment is also non-degenerate, the
                        ' normal is replaced by the direction of the sum of the two unit normals,
                        ' which bisects the corner. Example: normals at 90° and 180° give dx = −1,
                        ' dy = 1, halfway at 135°.
                        If i < j Then
                            If NodesMatchPlan(RES.PT(i).PT, RES.PT(i + 1).PT, True) = False Then
                                Dim Ang2 As Double = FindAnglefromX(RES.PT(i).PT, RES.PT(i + 1).PT)
                                Ang2 = Ang2 + Math.PI / 2
                                Dim dx, dy, DD, XT, YT As Double
                                dx = (Cos(Ang)) + (Cos(Ang2))
                                dy = (Sin(Ang)) + (Sin(Ang2))
                                DD = Math.Sqrt((dx ^ 2 + dx ^ 2))
                                XT = 0
                                YT = 0
                                ' The summed components are passed with a zero reference point (XT
                                ' = YT = 0), and the result becomes the normal used for this
                                ' point's tip and ordinate.
                                Ang = FindAnglefromX(dx, dy, XT, YT)
                            End If
                        End If
                    End If


                    Y2 = Yo + (MyG.Ymax - RES.PT(i).PT.Y) * ScaleY - VALS(i) * SCLDraw * Sin(Ang) + Offset * Sin(Ang) * ScaleY
                    X2 = Xo + (RES.PT(i).PT.X - MyG.Xmin) * ScaleX + VALS(i) * SCLDraw * Cos(Ang) - Offset * Cos(Ang) * ScaleX
                    ' The outline edge goes from the previous tip to this point's tip.
                    PolygonPath.AddLine(X1, Y1, X2, Y2)
                    ' X1/Y1 are briefly reset to this point's baseline so the dashed ordinate can
                    ' be drawn from baseline to tip. They are then set back to the tip to continue
                    ' the outline.
                    Y1 = Yo + (MyG.Ymax - RES.PT(i).PT.Y) * ScaleY + Offset * Sin(Ang) * ScaleY
                    X1 = Xo + (RES.PT(i).PT.X - MyG.Xmin) * ScaleX - Offset * Cos(Ang) * ScaleX
                    g.DrawLine(dashedPen, X1, Y1, X2, Y2)
                    X1 = X2
                    Y1 = Y2
                Next

                'always the same
                For i = j To 0 Step -1
                    Y2 = Yo + (MyG.Ymax - RES.PT(i).PT.Y) * ScaleY + Offset * Sin(Ang) * ScaleY
                    X2 = Xo + (RES.PT(i).PT.X - MyG.Xmin) * ScaleX - Offset * Cos(Ang) * ScaleX
                    PolygonPath.AddLine(X1, Y1, X2, Y2)
                    X1 = X2
                    Y1 = Y2
                Next
                PolygonPath.CloseFigure()
                ' Fill opacity is floored at 25 even when the global ShowTransparentLevel is
                ' lower, so the band never becomes fully invisible.
                Dim DrawingTransparency As Integer = Max(ShowTransparentLevel, 25)
                PolygonBrush.Color = ReturnColor(ShowTransparentModel, DrawingTransparency, MyFillBrush.Color)

                g.FillPath(PolygonBrush, PolygonPath)
                g.DrawPath(MyPen, PolygonPath)

                If DrawArrowsB = True Then
                    ' myDist is the straight pixel distance between the first and last points, not
                    ' the length along the path.
                    Dim myDist As Double = Math.Sqrt(((RES.PT(j).PT.X - RES.PT(0).PT.X) ^ 2 * MyG.ScaleX ^ 2) + ((RES.PT(j).PT.Y - RES.PT(0).PT.Y) ^ 2 * MyG.ScaleY ^ 2))
                    ' n is the index stride between arrows, chosen so arrows fall about DXmin
                    ' pixels apart. Example: 101 points, DXmin = 100, myDist = 1000 px gives n =
                    ' 101·100/1000 = 10.1, which rounds to 10, so an arrow is placed at every 10th
                    ' point. If n is 1 or less, no arrows are drawn.
                    Dim n = CInt(((j + 1) * DXmin) / myDist)
                    If n > 1 Then
                        For i = 0 To j Step n

                            ' Clamping with Min lets the last point reuse the direction of the
                            ' final segment, since there is no segment after it.
                            Ang = FindAnglefromX(RES.PT(Min(i, j - 1)).PT, RES.PT(Min(i + 1, j)).PT)
                            'DEEPEX X
                            Ang = Ang + Math.PI / 2


                            'DEEPEX X
                            Y2 = Yo + (MyG.Ymax - RES.PT(i).PT.Y) * ScaleY - VALS(i) * SCLDraw * Sin(Ang) + Offset * Sin(Ang) * ScaleY
                            X2 = Xo + (RES.PT(i).PT.X - MyG.Xmin) * ScaleX + VALS(i) * SCLDraw * Cos(Ang) - Offset * Cos(Ang) * ScaleX
                            Y1 = Yo + (MyG.Ymax - RES.PT(i).PT.Y) * ScaleY + Offset * Sin(Ang) * ScaleY
                            X1 = Xo + (RES.PT(i).PT.X - MyG.Xmin) * ScaleX - Offset * Cos(Ang) * ScaleX
                            ' The arrow is drawn from the value tip to the baseline point, and
                            ' only where the value is non-zero.
                            If VALS(i) <> 0 Then Draw_Arrow_FromToGR(g, 1, 5, X2, Y2, X1, Y1, "", False, MyPen.Color, MyFontSmall)

                        Next

                    End If

                End If

            Catch ex As Exception
            End Try
            ' The labels are placed using the same VALS, SCLDraw and Offset as the band, so each
            ' label sits at the tip it describes.
            If Show_MinMax = True Then
                PlotValuesLocalMaxMin(RES, g, MyG, SCLDraw, Xo, Yo, Offset, VALS, iR, MyUnit)
            End If
            ' These disposals sit after the Try, so the GDI objects are released whether or not
            ' drawing failed.
            MyFont.Dispose()
            PolygonBrush.Dispose()
            MyTextBrush.Dispose()
            PolygonPath.Dispose()
            dashedPen.Dispose()
        End Sub

        ''' <summary>
        ''' Writes the rounded value and unit as text at the tip of the largest positive value and
        ''' of the most negative value in VALI, using the same tip formula as
        ''' Draw_Along_PointsSingle.
        ''' </summary>
        Public Shared Sub PlotValuesLocalMaxMin(ByVal RES As HydFractureStageResults, ByRef g As System.Drawing.Graphics, ByRef MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef Offset As Double, ByRef VALI() As Double, ByVal iR As Integer, ByRef MyUnit As String)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim i As Integer, X1 As Integer, X2 As Integer, Y1 As Integer, Y2 As Integer, j As Integer
            Dim VALo As Integer = -1
            Dim VALm As Integer = -1
            ' VALmin and VALmax start at 0, so only a value below zero can set the minimum and
            ' only a value above zero can set the maximum. Example: VALI = {2, 5, 3} gives VALm =
            ' 1 and VALo = −1, so only the maximum is labelled.
            Dim VALmin As Double
            Dim VALmax As Double
            Dim myTEXT As String
            Dim Ang As Double
            Try
                j = RES.PT.Count - 1

                Ang = FindAnglefromX(RES.PT(1).PT, RES.PT(0).PT)
                Ang = Ang + Math.PI / 2
                'DEEPEX X
                For i = 0 To j
                    ' Strict comparisons keep the first index on ties.
                    If VALI(i) > VALmax Then
                        VALmax = VALI(i)
                        VALm = i
                    End If
                    If VALI(i) < VALmin Then
                        VALmin = VALI(i)
                        VALo = i
                    End If
                Next

                ' An index of −1 means no value crossed zero on that side, so that label is
                ' skipped.
                If VALo >= 0 Then
                    i = VALo
                    ' The normal for the labelled point is taken from its own segment, clamped at
                    ' the last point as in the arrow step.
                    Ang = FindAnglefromX(RES.PT(Min(i, j - 1)).PT, RES.PT(Min(i + 1, j)).PT)
                    'DEEPEX X
                    Ang = Ang + Math.PI / 2

                    Y2 = Yo + (MyG.Ymax - RES.PT(i).PT.Y) * ScaleY - VALI(i) * SCLDraw * Sin(Ang) + Offset * Sin(Ang) * ScaleY
                    X2 = Xo + (RES.PT(i).PT.X - MyG.Xmin) * ScaleX + VALI(i) * SCLDraw * Cos(Ang) - Offset * Cos(Ang) * ScaleX
                    ' Math.Round keeps iR decimals and rounds halves to even by default. Example:
                    ' 12.3456 with iR = 2 becomes "12.35" followed by the unit.
                    myTEXT = CStr(Math.Round(VALI(i), iR)) & MyUnit
                    g.DrawString(myTEXT, MyFontSmall, Brushes.Black, CSng(X2), CSng(Y2))
                End If

                If VALm >= 0 Then
                    i = VALm
                    Ang = FindAnglefromX(RES.PT(Min(i, j - 1)).PT, RES.PT(Min(i + 1, j)).PT)
                    'DEEPEX X
                    Ang = Ang + Math.PI / 2

                    Y2 = Yo + (MyG.Ymax - RES.PT(i).PT.Y) * ScaleY - VALI(i) * SCLDraw * Sin(Ang) + Offset * Sin(Ang) * ScaleY
                    X2 = Xo + (RES.PT(i).PT.X - MyG.Xmin) * ScaleX + VALI(i) * SCLDraw * Cos(Ang) - Offset * Cos(Ang) * ScaleX
                    myTEXT = CStr(Math.Round(VALI(i), iR)) & MyUnit
                    g.DrawString(myTEXT, MyFontSmall, Brushes.Black, CSng(X2), CSng(Y2))
                End If

            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Colours each elevation segment by the installation stress-check ratio at its end point
        ''' and labels the largest ratio above its point. Segment i runs from point i−1 to point i.
        ''' </summary>
        Public Shared Sub Draw_HDD_StressChecks(ByRef g As System.Drawing.Graphics, ByRef RES As HydFractureStageResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyFont As System.Drawing.Font, ByRef MyI As ProjectInformation)

            Dim X As Integer, Y As Integer, MaxPoint As Integer = 0
            ' The running maximum starts from point 0's ratio, and the loop begins at 1 because
            ' each segment needs a preceding point. If point 0's ratio is NaN, every > test fails
            ' and the label stays at point 0.
            Dim StressCheck As Double = RES.PT(0).INST.StressCheckInstallation
            For i = 1 To RES.PT.Count - 1
                Dim COL As Color = System.Drawing.Color.Red
                ' A NaN ratio leaves the segment red; otherwise interpolatedColor maps the ratio
                ' to a colour.
                If Double.IsNaN(RES.PT(i).INST.StressCheckInstallation) = False Then
                    COL = interpolatedColor(RES.PT(i).INST.StressCheckInstallation)
                    If RES.PT(i).INST.StressCheckInstallation > StressCheck Then
                        MaxPoint = i
                        StressCheck = RES.PT(i).INST.StressCheckInstallation
                    End If
                End If
                Dim MyPen As New System.Drawing.Pen(System.Drawing.Brushes.Red)
                ' The pen is 2·Rpipe of point 0 in pixels, using the vertical scale, with at least
                ' 2 px. Example: Rpipe = 0.5, ScaleY = 1.5 gives 1.5, which is raised to 2.
                MyPen.Width = CSng(Max(RES.PT(0).Rpipe * 2 * MyG.ScaleY, 2))
                MyPen.Color = COL
                DrawLineBetweenNodesXZ(g, RES.PT(i - 1).PT, RES.PT(i).PT, MyG, MyPen, Xo, Yo)
                MyPen.Dispose()
            Next
            X = Xo + (RES.PT(MaxPoint).PT.X - MyG.Xmin) * MyG.ScaleX
            ' The label is lifted 15 px above the point, using Z as the vertical model axis in
            ' this elevation view.
            Y = Yo + (MyG.Ymax - RES.PT(MaxPoint).PT.Z) * MyG.ScaleY - 15
            g.DrawString("RAT.inst= " & CStr(Math.Round(StressCheck, 3)), MyFontMedium, System.Drawing.Brushes.Black, CSng(X), CSng(Y))
        End Sub
        ''' <summary>
        ''' Same as Draw_HDD_StressChecks but reads StressCheckMax; the NaN, first-of-ties and label
        ''' rules are the same.
        ''' </summary>
        Public Shared Sub Draw_HDD_StressChecks_Max(ByRef g As System.Drawing.Graphics, ByRef RES As HydFractureStageResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyFont As System.Drawing.Font, ByRef MyI As ProjectInformation)

            Dim X As Integer, Y As Integer, MaxPoint As Integer = 0
            ' Because the loop starts at 1, point 0's ratio only seeds the maximum and is never
            ' used to colour a segment.
            Dim StressCheck As Double = RES.PT(0).INST.StressCheckMax
            For i = 1 To RES.PT.Count - 1
                Dim COL As Color = System.Drawing.Color.Red
                If Double.IsNaN(RES.PT(i).INST.StressCheckMax) = False Then
                    COL = interpolatedColor(RES.PT(i).INST.StressCheckMax)
                    If RES.PT(i).INST.StressCheckMax > StressCheck Then
                        MaxPoint = i
                        StressCheck = RES.PT(i).INST.StressCheckMax
                    End If
                End If
                Dim MyPen As New System.Drawing.Pen(System.Drawing.Brushes.Red)
                MyPen.Width = CSng(Max(RES.PT(0).Rpipe * 2 * MyG.ScaleY, 2))
                MyPen.Color = COL
                DrawLineBetweenNodesXZ(g, RES.PT(i - 1).PT, RES.PT(i).PT, MyG, MyPen, Xo, Yo)
                MyPen.Dispose()
            Next
            X = Xo + (RES.PT(MaxPoint).PT.X - MyG.Xmin) * MyG.ScaleX
            Y = Yo + (MyG.Ymax - RES.PT(MaxPoint).PT.Z) * MyG.ScaleY - 15
            g.DrawString("RAT.max= " & CStr(Math.Round(StressCheck, 3)), MyFontMedium, System.Drawing.Brushes.Black, CSng(X), CSng(Y))
        End Sub
        ''' <summary>
        ''' Same pattern for StressCheckOperation: segments are coloured by their end point's ratio,
        ''' NaN stays red, and the first highest ratio is labelled.
        ''' </summary>
        Public Shared Sub Draw_HDD_StressChecks_Operational(ByRef g As System.Drawing.Graphics, ByRef RES As HydFractureStageResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyFont As System.Drawing.Font, ByRef MyI As ProjectInformation)

            Dim X As Integer, Y As Integer, MaxPoint As Integer = 0
            Dim StressCheck As Double = RES.PT(0).INST.StressCheckOperation
            For i = 1 To RES.PT.Count - 1
                Dim COL As Color = System.Drawing.Color.Red
                If Double.IsNaN(RES.PT(i).INST.StressCheckOperation) = False Then
                    COL = interpolatedColor(RES.PT(i).INST.StressCheckOperation)
                    If RES.PT(i).INST.StressCheckOperation > StressCheck Then
                        MaxPoint = i
                        StressCheck = RES.PT(i).INST.StressCheckOperation
                    End If
                End If
                Dim MyPen As New System.Drawing.Pen(System.Drawing.Brushes.Red)
                MyPen.Width = CSng(Max(RES.PT(0).Rpipe * 2 * MyG.ScaleY, 2))
                MyPen.Color = COL
                DrawLineBetweenNodesXZ(g, RES.PT(i - 1).PT, RES.PT(i).PT, MyG, MyPen, Xo, Yo)
                MyPen.Dispose()
            Next
            X = Xo + (RES.PT(MaxPoint).PT.X - MyG.Xmin) * MyG.ScaleX
            Y = Yo + (MyG.Ymax - RES.PT(MaxPoint).PT.Z) * MyG.ScaleY - 15
            g.DrawString("RAT.oper= " & CStr(Math.Round(StressCheck, 3)), MyFontMedium, System.Drawing.Brushes.Black, CSng(X), CSng(Y))
        End Sub
        ''' <summary>
        ''' Maps two nodes to pixels using X horizontally and Z vertically, then draws one straight
        ''' line. Example: Yo = 20, Ymax = 100, Z = 60, ScaleY = 2 gives 20 + 40·2 = 100 px.
        ''' </summary>
        Public Shared Sub DrawLineBetweenNodesXZ(ByRef g As System.Drawing.Graphics, ByRef N1 As Node3D, ByRef N2 As Node3D, ByRef MyG As GraphSetting, ByRef MyPEN As Pen, ByRef Xo As Integer, ByRef Yo As Integer)

            Dim X1 As Integer = Xo + (N1.X - MyG.Xmin) * MyG.ScaleX
            Dim Y1 As Integer = Yo + (MyG.Ymax - N1.Z) * MyG.ScaleY
            Dim X2 As Integer = Xo + (N2.X - MyG.Xmin) * MyG.ScaleX
            Dim Y2 As Integer = Yo + (MyG.Ymax - N2.Z) * MyG.ScaleY
            g.DrawLine(MyPEN, X1, Y1, X2, Y2)

        End Sub
        ''' <summary>
        ''' The plan-view counterpart of DrawLineBetweenNodesXZ: the vertical screen axis comes from
        ''' the node's Y instead of Z.
        ''' </summary>
        Public Shared Sub DrawLineBetweenNodesXY(ByRef g As System.Drawing.Graphics, ByRef N1 As Node3D, ByRef N2 As Node3D, ByRef MyG As GraphSetting, ByRef MyPEN As Pen, ByRef Xo As Integer, ByRef Yo As Integer)

            Dim X1 As Integer = Xo + (N1.X - MyG.Xmin) * MyG.ScaleX
            Dim Y1 As Integer = Yo + (MyG.Ymax - N1.Y) * MyG.ScaleY
            Dim X2 As Integer = Xo + (N2.X - MyG.Xmin) * MyG.ScaleX
            Dim Y2 As Integer = Yo + (MyG.Ymax - N2.Y) * MyG.ScaleY
            g.DrawLine(MyPEN, X1, Y1, X2, Y2)

        End Sub
        ''' <summary>
        ''' Plan-view (X–Y) colouring by installation ratio. Unlike the elevation version, the
        ''' labelled point comes from RES.ReturnMaxStressCheckPoint rather than a local scan.
        ''' </summary>
        Public Shared Sub Draw_HDD_StressChecks_Plan_Inst(ByRef g As System.Drawing.Graphics, ByRef RES As HydFractureStageResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyFont As System.Drawing.Font, ByRef MyI As ProjectInformation)

            Dim X As Integer, Y As Integer

            For i = 1 To RES.PT.Count - 1
                Dim COL As Color = System.Drawing.Color.Red
                If Double.IsNaN(RES.PT(i).INST.StressCheckInstallation) = False Then
                    COL = interpolatedColor(RES.PT(i).INST.StressCheckInstallation)
                End If

                Dim MyPen As New System.Drawing.Pen(System.Drawing.Brushes.Red)
                MyPen.Width = CSng(Max(RES.PT(0).Rpipe * 2 * MyG.ScaleY, 2))
                MyPen.Color = COL
                DrawLineBetweenNodesXY(g, RES.PT(i - 1).PT, RES.PT(i).PT, MyG, MyPen, Xo, Yo)
                MyPen.Dispose()
            Next
            Dim iMark As Integer = -1
            Dim val As Double = 0
            iMark = RES.ReturnMaxStressCheckPoint(True, True)
            ' A negative index from ReturnMaxStressCheckPoint means there is no point to mark, so
            ' no label is drawn. Unlike the elevation view, there is no 15 px lift, and the text
            ' uses the passed-in font in red.
            If iMark >= 0 Then
                val = RES.PT(iMark).INST.StressCheckInstallation
                X = Xo + (RES.PT(iMark).PT.X - MyG.Xmin) * MyG.ScaleX
                Y = Yo + (MyG.Ymax - RES.PT(iMark).PT.Y) * MyG.ScaleY
                g.DrawString("RAT.inst= " & CStr(Math.Round(val, 3)), MyFont, Brushes.Red, CSng(X), CSng(Y))
            End If
        End Sub
        ''' <summary>
        ''' Plan-view colouring by StressCheckMax; segments and the NaN fallback follow the same
        ''' rules as the installation plan view.
        ''' </summary>
        Public Shared Sub Draw_HDD_StressChecks_Plan_Max(ByRef g As System.Drawing.Graphics, ByRef RES As HydFractureStageResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyFont As System.Drawing.Font, ByRef MyI As ProjectInformation)

            Dim X As Integer, Y As Integer

            For i = 1 To RES.PT.Count - 1
                Dim COL As Color = System.Drawing.Color.Red
                If Double.IsNaN(RES.PT(i).INST.StressCheckMax) = False Then
                    COL = interpolatedColor(RES.PT(i).INST.StressCheckMax)

                End If
                Dim MyPen As New System.Drawing.Pen(System.Drawing.Brushes.Red)
                MyPen.Width = CSng(Max(RES.PT(0).Rpipe * 2 * MyG.ScaleY, 2))
                MyPen.Color = COL
                DrawLineBetweenNodesXY(g, RES.PT(i - 1).PT, RES.PT(i).PT, MyG, MyPen, Xo, Yo)
                MyPen.Dispose()
            Next
            Dim iMark As Integer = -1
            Dim val As Double = 0
            ' The marked index comes from the same ReturnMaxStressCheckPoint(True, True) call as
            ' in the installation plan view; only the value read from that point differs.
            iMark = RES.ReturnMaxStressCheckPoint(True, True)
            If iMark >= 0 Then
                val = RES.PT(iMark).INST.StressCheckMax
                X = Xo + (RES.PT(iMark).PT.X - MyG.Xmin) * MyG.ScaleX
                Y = Yo + (MyG.Ymax - RES.PT(iMark).PT.Y) * MyG.ScaleY
                g.DrawString("RAT.max= " & CStr(Math.Round(val, 3)), MyFont, Brushes.Red, CSng(X), CSng(Y))
            End If

        End Sub
        ''' <summary>
        ''' Plan-view colouring by StressCheckOperation, with the label placed at the index returned
        ''' by ReturnMaxStressCheckPoint(True, True).
        ''' </summary>
        Public Shared Sub Draw_HDD_StressChecks_Plan_Oper(ByRef g As System.Drawing.Graphics, ByRef RES As HydFractureStageResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyFont As System.Drawing.Font, ByRef MyI As ProjectInformation)
            Dim X As Integer, Y As Integer

            For i = 1 To RES.PT.Count - 1
                Dim COL As Color = System.Drawing.Color.Red
                If Double.IsNaN(RES.PT(i).INST.StressCheckOperation) = False Then
                    COL = interpolatedColor(RES.PT(i).INST.StressCheckOperation)

                End If

                Dim MyPen As New System.Drawing.Pen(System.Drawing.Brushes.Red)
                MyPen.Width = CSng(Max(RES.PT(0).Rpipe * 2 * MyG.ScaleY, 2))
                MyPen.Color = COL
                DrawLineBetweenNodesXY(g, RES.PT(i - 1).PT, RES.PT(i).PT, MyG, MyPen, Xo, Yo)
                MyPen.Dispose()
            Next
            Dim iMark As Integer = -1
            Dim val As Double = 0
            iMark = RES.ReturnMaxStressCheckPoint(True, True)
            If iMark >= 0 Then
                val = RES.PT(iMark).INST.StressCheckOperation
                X = Xo + (RES.PT(iMark).PT.X - MyG.Xmin) * MyG.ScaleX
                Y = Yo + (MyG.Ymax - RES.PT(iMark).PT.Y) * MyG.ScaleY
                g.DrawString("RAT.oper= " & CStr(Math.Round(val, 3)), MyFont, Brushes.Red, CSng(X), CSng(Y))
            End If
        End Sub
        ''' <summary>
        ''' Surcharge plot: copies INST.q for every point and draws it with series settings entry 7,
        ''' one more decimal than MyI.RoundF, and MyI.UnitS.
        ''' </summary>
        Public Shared Sub Draw_HDD_2D_Surcharges(ByRef g As System.Drawing.Graphics, ByRef RES As HydFractureStageResults, ByRef MyG As GraphSetting, ByVal SCLdraw As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFont As System.Drawing.Font, ByRef MyI As ProjectInformation)
            Dim j As Integer = RES.PT.Count - 1
            Dim VALs(j) As Double
            For i = 0 To j
                VALs(i) = RES.PT(i).INST.q
            Next
            Draw_HDD_2D_ValuesAlongVertical(g, RES, VALs, MyG, SCLdraw, Xo, Yo, MyFont, DrawResultsSettings(7), MyI.RoundF + 1, MyI.UnitS)

        End Sub
        ''' <summary>
        ''' Settlement plot: uses the Z component of each point's Displacement, with series settings
        ''' entry 24 and the displacement rounding and unit.
        ''' </summary>
        Public Shared Sub Draw_HDD_2D_PipeSettlement(ByRef g As System.Drawing.Graphics, ByRef RES As HydFractureStageResults, ByRef MyG As GraphSetting, ByVal SCLdraw As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFont As System.Drawing.Font, ByRef MyI As ProjectInformation)
            Dim j As Integer = RES.PT.Count - 1
            Dim VALs(j) As Double
            For i = 0 To j
                VALs(i) = RES.PT(i).Displacement.Z
            Next
            Draw_HDD_2D_ValuesAlongVertical(g, RES, VALs, MyG, SCLdraw, Xo, Yo, MyFont, DrawResultsSettings(24), MyI.RoundDX, MyI.UnitD)
        End Sub

        ''' <summary>
        ''' Moment plot: uses Mz_FEM per point, with series settings entry 8 and the moment rounding
        ''' and unit.
        ''' </summary>
        Public Shared Sub Draw_HDD_2D_PipeMomentMz(ByRef g As System.Drawing.Graphics, ByRef RES As HydFractureStageResults, ByRef MyG As GraphSetting, ByVal SCLdraw As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFont As System.Drawing.Font, ByRef MyI As ProjectInformation)
            Dim j As Integer = RES.PT.Count - 1
            Dim VALs(j) As Double
            For i = 0 To j
                VALs(i) = RES.PT(i).Mz_FEM
            Next
            Draw_HDD_2D_ValuesAlongVertical(g, RES, VALs, MyG, SCLdraw, Xo, Yo, MyFont, DrawResultsSettings(8), MyI.RoundM, MyI.UnitM)
        End Sub
        ''' <summary>
        ''' Axial plot: uses P_FEM per point, with series settings entry 28 and the force rounding
        ''' and unit.
        ''' </summary>
        Public Shared Sub Draw_HDD_2D_PipeAxial(ByRef g As System.Drawing.Graphics, ByRef RES As HydFractureStageResults, ByRef MyG As GraphSetting, ByVal SCLdraw As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFont As System.Drawing.Font, ByRef MyI As ProjectInformation)
            Dim j As Integer = RES.PT.Count - 1
            Dim VALs(j) As Double
            For i = 0 To j
                VALs(i) = RES.PT(i).P_FEM
            Next
            Draw_HDD_2D_ValuesAlongVertical(g, RES, VALs, MyG, SCLdraw, Xo, Yo, MyFont, DrawResultsSettings(28), MyI.RoundF, MyI.UnitF)
        End Sub

        ''' <summary>
        ''' Shared entry point for the four wrappers above. It passes a negated scale, zero offset
        ''' and the series' brush and pen, so a change here alters the surcharge, settlement, moment
        ''' and axial plots together.
        ''' </summary>
        Public Shared Sub Draw_HDD_2D_ValuesAlongVertical(ByRef g As System.Drawing.Graphics, ByRef RES As HydFractureStageResults, ByRef VALS() As Double, ByRef MyG As GraphSetting, ByVal SCLdraw As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFont As System.Drawing.Font, ByRef MyDR As DataSeriesSettings, ByRef iR As Integer, ByRef MyUnit As String)
            Draw_Along_PointsHDD_2D(RES, g, MyG, -SCLdraw, Xo, Yo, MyDR.MyFillBrush, MyDR.MyPen, 0, VALS, VALS, iR, MyUnit, False, True, 1, True)
        End Sub


    End Class


End Module
End Namespace
