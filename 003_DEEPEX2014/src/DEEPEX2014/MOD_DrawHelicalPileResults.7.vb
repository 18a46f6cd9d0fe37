' Draws pile result diagrams along the pile line. Each public Draw_Pile_* routine fills two arrays
' with one entry per node: VALI is the first value plotted at a node and VALJ the second, and for
' node quantities both hold the same value. It then passes both arrays to Draw_Along_Points, or to
' Draw_Along_Points_Perp for displacements and rotations. Those two routines map the pile nodes
' W.X/W.Z to screen pixels, trace a closed outline from the baseline through the value points and
' back, fill it with a see-through colour, outline it, and can hand the arrays on for min/max
' labelling. The node count comes from the upper bound of W.PYpileRES or W.tf_shaft, so the arrays
' of values and coordinates must have matching lengths.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.Mod_Math

Namespace DEEPEX2014
Partial Module MOD_DrawHelicalPileResults

    Partial Public Class DrawHelicalPileResults

        ''' <summary>
        ''' Plots the shear diagram for the axis picked by OptAxisType: 0 for XX, 1 for YY, 2 for
        ''' the combined value. For 0 and 1, ShowGlobalsAxes chooses between the global and local
        ''' fields. When Show_CapacityV is set, it adds the capacity as two crimson lines, one each
        ''' side of the pile.
        ''' </summary>
        Public Shared Sub Draw_Pile_Shears(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef OptAxisType As Integer)

            ' Any runtime error jumps to err_ and ends the routine, so nothing after the failing
            ' step is drawn.
            On Error GoTo err_

            Dim i As Integer
            Dim n As Integer = W.PYpileRES.GetUpperBound(0)

            Dim MyPen2 As Pen = New Pen(Brushes.Crimson, 2)

            ' Each array has n + 1 zeroed entries, so an OptAxisType outside 0..2 leaves them all
            ' zero and gives a flat diagram at the baseline.
            Dim VALI(n) As Double, VALJ(n) As Double

            Select Case OptAxisType
                Case 0
                    If ShowGlobalsAxes Then
                        For i = 0 To n
                            VALI(i) = W.PYpileRES(i).VTOP_XX_global
                            VALJ(i) = W.PYpileRES(i).VBOT_XX_global
                        Next
                    Else

                        For i = 0 To n
                            VALI(i) = W.PYpileRES(i).VTOP_XX
                            VALJ(i) = W.PYpileRES(i).VBOT_XX
                        Next
                    End If
                Case 1
                    If ShowGlobalsAxes Then
                        For i = 0 To n
                            VALI(i) = W.PYpileRES(i).VTOP_YY_global
                            VALJ(i) = W.PYpileRES(i).VBOT_YY_global
                        Next
                    Else

                        For i = 0 To n
                            VALI(i) = W.PYpileRES(i).VTOP_YY
                            VALJ(i) = W.PYpileRES(i).VBOT_YY
                        Next
                    End If
                Case 2
                    For i = 0 To n
                        VALI(i) = W.PYpileRES(i).VTOP_COMB
                        VALJ(i) = W.PYpileRES(i).VBOT_COMB
                    Next
            End Select

            ' The shear at the top and bottom of each node goes into VALI and VALJ, so the outline
            ' can step at a node where the two differ.
            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, VALI, VALJ, Project3D.GeneralInfo.RoundF, Project3D.GeneralInfo.UnitF, False, True)

            ' The capacity is drawn twice, first negated and then positive, which gives a
            ' symmetric band around the pile. The XX and YY cases read VcapTOP and VcapTOPYY
            ' whatever ShowGlobalsAxes says.
            If Show_CapacityV Then
                Select Case OptAxisType
                    Case 0
                        For i = 0 To n
                            VALI(i) = -W.PYpileRES(i).VcapTOP
                            VALJ(i) = -W.PYpileRES(i).VcapTOP
                        Next
                    Case 1
                        For i = 0 To n
                            VALI(i) = -W.PYpileRES(i).VcapTOPYY
                            VALJ(i) = -W.PYpileRES(i).VcapTOPYY
                        Next
                    Case 2
                        For i = 0 To n
                            ' Combined capacity is the vector length of the two components, for
                            ' example VcapTOP 3 and VcapTOPYY 4 give 5, which is plotted at −5
                            ' here and at +5 in the next pass.
                            VALI(i) = -Math.Sqrt(W.PYpileRES(i).VcapTOP ^ 2 + W.PYpileRES(i).VcapTOPYY ^ 2)
                            VALJ(i) = VALI(i)
                        Next
                End Select

                Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen2, Offset, VALI, VALJ, Project3D.GeneralInfo.RoundF, Project3D.GeneralInfo.UnitF, False, True, False)
                Select Case OptAxisType
                    Case 0
                        For i = 0 To n
                            VALI(i) = W.PYpileRES(i).VcapTOP
                            VALJ(i) = W.PYpileRES(i).VcapTOP
                        Next
                    Case 1
                        For i = 0 To n
                            VALI(i) = W.PYpileRES(i).VcapTOPYY
                            VALJ(i) = W.PYpileRES(i).VcapTOPYY
                        Next
                    Case 2
                        For i = 0 To n
                            VALI(i) = Math.Sqrt(W.PYpileRES(i).VcapTOP ^ 2 + W.PYpileRES(i).VcapTOPYY ^ 2)
                            VALJ(i) = VALI(i)
                        Next
                End Select

                Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen2, Offset, VALI, VALJ, Project3D.GeneralInfo.RoundF, Project3D.GeneralInfo.UnitF, False, True, False)

            End If
err_:
        End Sub

        ''' <summary>
        ''' Plots the lateral soil reaction at each node. Each node gives VALI and VALJ the same
        ''' value, so the outline has no steps. Case 2 takes the vector length of the XX and YY
        ''' reactions. The label unit is the force unit over the length unit.
        ''' </summary>
        Public Shared Sub Draw_Pile_LateralSoilReactions(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef OptAxisType As Integer)

            On Error GoTo err_

            Dim i As Integer
            Dim n As Integer = W.PYpileRES.GetUpperBound(0)

            Dim VALI(n) As Double, VALJ(n) As Double

            Select Case OptAxisType
                Case 0
                    For i = 0 To n
                        VALI(i) = W.PYpileRES(i).HReaction_XX
                        VALJ(i) = W.PYpileRES(i).HReaction_XX
                    Next
                Case 1
                    For i = 0 To n
                        VALI(i) = W.PYpileRES(i).HReaction_YY
                        VALJ(i) = W.PYpileRES(i).HReaction_YY
                    Next
                Case 2
                    For i = 0 To n
                        VALI(i) = Math.Sqrt(W.PYpileRES(i).HReaction_XX ^ 2 + W.PYpileRES(i).HReaction_YY ^ 2)
                        VALJ(i) = VALI(i)

                    Next
            End Select

            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, VALI, VALJ, Project3D.GeneralInfo.RoundF, Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL, False, True)

err_:
        End Sub

        ''' <summary>
        ''' Plots the axial load, with Paxial as the first point and PaxialBot as the second point
        ''' at each node. If OptShowCap is set, Pcap is drawn first in orange with a red pen, so the
        ''' axial diagram painted afterwards lies on top of it.
        ''' </summary>
        Public Shared Sub Draw_Pile_AxialLoadDistribution(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef OptShowCap As Boolean)

            On Error GoTo err_

            Dim i As Integer
            Dim n As Integer = W.PYpileRES.GetUpperBound(0)

            Dim VALI(n) As Double, VALJ(n) As Double
            Dim MyPen2 As Pen
            If OptShowCap = True Then
                For i = 0 To n
                    VALI(i) = W.PYpileRES(i).Pcap
                    VALJ(i) = W.PYpileRES(i).Pcap
                Next
                MyPen2 = New Pen(Color.Red, 2)

                Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, Brushes.Orange, MyPen2, Offset, VALI, VALJ, Project3D.GeneralInfo.RoundF, Project3D.GeneralInfo.UnitF, False, True)
            End If
            ' The same arrays are reused here, which overwrites the capacity values already drawn.
            For i = 0 To n
                VALI(i) = W.PYpileRES(i).Paxial
                VALJ(i) = W.PYpileRES(i).PaxialBot
            Next

            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, VALI, VALJ, Project3D.GeneralInfo.RoundF, Project3D.GeneralInfo.UnitF, False, True)

err_:
        End Sub

        ''' <summary>
        ''' Plots lateral displacement with the horizontal-offset drawer. Case 2 reads the stored
        ''' DxMax field and does not combine DX and DY. Labels use the displacement rounding and
        ''' unit.
        ''' </summary>
        Public Shared Sub Draw_Pile_LateralDisplacements(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef OptAxisType As Integer)
            On Error GoTo err_

            Dim i As Integer
            Dim n As Integer = W.PYpileRES.GetUpperBound(0)

            Dim VALI(n) As Double, VALJ(n) As Double
            Select Case OptAxisType
                Case 0
                    For i = 0 To n
                        VALI(i) = W.PYpileRES(i).DX
                        VALJ(i) = W.PYpileRES(i).DX
                    Next
                Case 1
                    For i = 0 To n
                        VALI(i) = W.PYpileRES(i).DY
                        VALJ(i) = W.PYpileRES(i).DY
                    Next
                Case 2
                    For i = 0 To n
                        VALI(i) = W.PYpileRES(i).DxMax
                        VALJ(i) = W.PYpileRES(i).DxMax
                    Next
            End Select

            Draw_Along_Points_Perp(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, VALI, VALJ, Project3D.GeneralInfo.RoundDX, Project3D.GeneralInfo.UnitD, False, True)

err_:
        End Sub

        ''' <summary>
        ''' Plots vertical displacement DZ at each node. OptAxisType plays no part here.
        ''' </summary>
        Public Shared Sub Draw_Pile_VerticalDisplacement(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef OptAxisType As Integer)
            On Error GoTo err_

            Dim i As Integer
            Dim n As Integer = W.PYpileRES.GetUpperBound(0)

            Dim VALI(n) As Double, VALJ(n) As Double

            For i = 0 To n
                VALI(i) = W.PYpileRES(i).DZ
                VALJ(i) = W.PYpileRES(i).DZ
            Next

            Draw_Along_Points_Perp(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, VALI, VALJ, Project3D.GeneralInfo.RoundDX, Project3D.GeneralInfo.UnitD, False, True)

err_:
        End Sub


        ''' <summary>
        ''' Plots rotations RX or RY, or their vector length for case 2, with the horizontal-offset
        ''' drawer. Labels use the displacement rounding and unit settings.
        ''' </summary>
        Public Shared Sub Draw_Pile_RotationDisplacements(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef OptAxisType As Integer)
            On Error GoTo err_

            Dim i As Integer
            Dim n As Integer = W.PYpileRES.GetUpperBound(0)

            Dim VALI(n) As Double, VALJ(n) As Double

            Select Case OptAxisType
                Case 0
                    For i = 0 To n
                        VALI(i) = W.PYpileRES(i).RX
                        VALJ(i) = W.PYpileRES(i).RX
                    Next

                Case 1
                    For i = 0 To n
                        VALI(i) = W.PYpileRES(i).RY
                        VALJ(i) = W.PYpileRES(i).RY
                    Next

                Case 2
                    For i = 0 To n
                        VALI(i) = Math.Sqrt(W.PYpileRES(i).RX ^ 2 + W.PYpileRES(i).RY ^ 2)
                        VALJ(i) = Math.Sqrt(W.PYpileRES(i).RX ^ 2 + W.PYpileRES(i).RY ^ 2)

                    Next
            End Select

            Draw_Along_Points_Perp(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, VALI, VALJ, Project3D.GeneralInfo.RoundDX, Project3D.GeneralInfo.UnitD, False, True)

err_:
        End Sub

        ''' <summary>
        ''' Plots the tf_shaft value at each node. The array size comes from tf_shaft, not
        ''' PYpileRES, and the pen comes from DrawResultsSettings entry 44.
        ''' </summary>
        Public Shared Sub Draw_Pile_SideShear(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByRef Offset As Double)
            On Error GoTo err_

            Dim i As Integer
            Dim n As Integer = W.tf_shaft.GetUpperBound(0)

            Dim VALI(n) As Double, VALJ(n) As Double

            For i = 0 To n
                VALI(i) = W.tf_shaft(i)
                VALJ(i) = W.tf_shaft(i)
            Next


            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, DrawResultsSettings(44).MyPen, Offset, VALI, VALJ, Project3D.GeneralInfo.RoundF, Project3D.GeneralInfo.UnitS, False, True)

err_:
        End Sub

        Public Shared Sub Draw_Pile_SuOrC(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByRef Offset As Double)
            On Error GoTo err_

            Dim i As Integer
            ' The size is taken from tf_shaft, but the values come from W.c. If W.c has fewer
            ' entries, the index error jumps to err_ and nothing is drawn. The pen comes from
            ' DrawResultsSettings entry 48.
            Dim n As Integer = W.tf_shaft.GetUpperBound(0)

            Dim VALI(n) As Double, VALJ(n) As Double

            For i = 0 To n
                VALI(i) = W.c(i)
                VALJ(i) = W.c(i)
            Next

            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, DrawResultsSettings(48).MyPen, Offset, VALI, VALJ, Project3D.GeneralInfo.RoundF, Project3D.GeneralInfo.UnitS, False, True)

err_:
        End Sub

        ''' <summary>
        ''' Turns a value array into a filled diagram that stands out at right angles to the pile
        ''' chord. A node maps to screen as x = Xo + (X − Xmin)·ScaleX and y = Yo + (Ymax −
        ''' Z)·ScaleY, with Z flipped because screen y grows downward. For example, Yo 10, Ymax 0, Z
        ''' −5 and ScaleY 4 give y = 30. Values are scaled by SCLDraw straight into pixels, while
        ''' Offset is in model units and goes through ScaleX/ScaleY.
        ''' </summary>
        Public Shared Sub Draw_Along_Points(ByRef g As Graphics, ByRef W As StressPoint, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, ByVal iR As Integer, ByVal MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByRef Show_MinMaxB As Boolean)
            Dim i, j, N As Integer
            Dim xx1, xx2, yy1, yy2 As Integer
            Dim xx3, xx4, yy3, yy4 As Integer

            Dim MyFont As Font = New Font("Arial", 8, FontStyle.Regular)
            Dim MyBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim MyBrush1 As SolidBrush = New SolidBrush(Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY

            Dim path As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath

            Try

                ' VALI sets the node count, so W.X, W.Z and VALJ need at least N + 1 entries.
                ' Otherwise the Catch below drops the whole outline.
                N = VALI.GetUpperBound(0)

                ' The angle of the chord between the last and first nodes, turned a quarter turn,
                ' gives the direction at right angles to the pile used for every value and Offset
                ' shift. The pile is treated as straight.
                Dim ANG As Double = FindAnglefromX(W.X(N), W.Z(N), W.X(0), W.Z(0))
                ANG += Math.PI * 1 / 2
                i = 0
                ' The outline starts on the baseline at node 0, which is the zero-value point
                ' moved only by Offset.
                yy1 = CInt(Yo + (MyG.Ymax - W.Z(i)) * ScaleY + Offset * Math.Sin(ANG) * ScaleY)
                xx1 = CInt(Xo + (W.X(i) - MyG.Xmin) * ScaleX - Offset * Math.Cos(ANG) * ScaleX)

                ' Each node adds two segments, one to its VALI point and one to its VALJ point.
                ' Different values draw a jump at the node, and equal values add a zero-length
                ' segment. VALJ of one node then links to VALI of the next.
                For i = 0 To N
                    yy2 = CInt(Yo + (MyG.Ymax - W.Z(i)) * ScaleY + VALI(i) * SCLDraw * Math.Sin(ANG) + Offset * Math.Sin(ANG) * ScaleY)
                    xx2 = CInt(Xo + (W.X(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw * Math.Cos(ANG) - Offset * Math.Cos(ANG) * ScaleX)
                    path.AddLine(xx1, yy1, xx2, yy2)
                    yy3 = CInt(Yo + (MyG.Ymax - W.Z(i)) * ScaleY + VALJ(i) * SCLDraw * Math.Sin(ANG) + Offset * Math.Sin(ANG) * ScaleY)
                    xx3 = CInt(Xo + (W.X(i) - MyG.Xmin) * ScaleX - VALJ(i) * SCLDraw * Math.Cos(ANG) - Offset * Math.Cos(ANG) * ScaleX)
                    path.AddLine(xx2, yy2, xx3, yy3)

                    xx1 = xx3
                    yy1 = yy3
                Next
                ' Drops back to the baseline at the last node. CloseFigure then joins that point
                ' to the starting point along the baseline, which closes the area to be filled.
                i = N
                yy1 = CInt(Yo + (MyG.Ymax - W.Z(i)) * ScaleY + Offset * Math.Sin(ANG) * ScaleY)
                xx1 = CInt(Xo + (W.X(i) - MyG.Xmin) * ScaleX - Offset * Math.Cos(ANG) * ScaleX)

                path.AddLine(xx2, yy2, xx1, yy1)
                path.CloseFigure()

                ' Transparency levels below 25 are raised to 25. ReturnColor mixes the level with
                ' the caller's fill colour, and only that colour is used, not the caller's brush
                ' itself.
                Dim MyTrans As Integer = CInt(Math.Max(ShowTransparentLevel, 25))
                MyBrush.Color = ReturnColor(ShowTransparentModel, MyTrans, MyFillBrush.Color)
                g.FillPath(MyBrush, path)
                g.DrawPath(MyPen, path)
            Catch ex As Exception

            End Try
            ' Labelling gets the same arrays, offset and scale, so labels line up with the diagram
            ' just drawn.
            If Show_MinMaxB Then PlotValuesLocalMaximaMin(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, VALI, VALJ, iR, MyUnit, OptTypeValSwitch)
            ' Only the objects created in this routine are disposed. MyPen and MyFillBrush belong
            ' to the caller.
            MyFont.Dispose()
            MyBrush.Dispose()
            MyBrush1.Dispose()
            path.Dispose()

        End Sub


        ''' <summary>
        ''' Same outline and fill as Draw_Along_Points, but each value moves its point only along
        ''' screen x. The diagram therefore stays horizontal on screen even for an inclined pile,
        ''' while Offset still shifts it at right angles to the chord.
        ''' </summary>
        Public Shared Sub Draw_Along_Points_Perp(ByRef g As Graphics, ByRef W As StressPoint, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, ByVal iR As Integer, ByVal MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByRef Show_MinMaxB As Boolean)
            Dim i, j, N As Integer
            Dim xx1, xx2, yy1, yy2 As Integer
            Dim xx3, xx4, yy3, yy4 As Integer

            Dim MyFont As Font = New Font("Arial", 8, FontStyle.Regular)
            Dim MyBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim MyBrush1 As SolidBrush = New SolidBrush(Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY

            Dim path As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath

            Try

                N = VALI.GetUpperBound(0)

                Dim ANG As Double = FindAnglefromX(W.X(N), W.Z(N), W.X(0), W.Z(0))
                ANG += Math.PI * 1 / 2
                i = 0
                yy1 = CInt(Yo + (MyG.Ymax - W.Z(i)) * ScaleY + Offset * Math.Sin(ANG) * ScaleY)
                xx1 = CInt(Xo + (W.X(i) - MyG.Xmin) * ScaleX - Offset * Math.Cos(ANG) * ScaleX)

                For i = 0 To N
                    ' The y value ignores the plotted value, so every point stays level with its
                    ' node.
                    yy2 = CInt(Yo + (MyG.Ymax - W.Z(i)) * ScaleY + Offset * Math.Sin(ANG) * ScaleY)
                    ' A value v moves the point v·SCLDraw pixels to the left. For example, 0.02
                    ' with SCLDraw 500 gives 10 pixels, and negative values go to the right.
                    xx2 = CInt(Xo + (W.X(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw - Offset * ScaleX * Math.Cos(ANG))

                    path.AddLine(xx1, yy1, xx2, yy2)
                    yy3 = CInt(Yo + (MyG.Ymax - W.Z(i)) * ScaleY + Offset * Math.Sin(ANG) * ScaleY)
                    xx3 = CInt(Xo + (W.X(i) - MyG.Xmin) * ScaleX - VALJ(i) * SCLDraw - Offset * ScaleX * Math.Cos(ANG))

                    path.AddLine(xx2, yy2, xx3, yy3)

                    xx1 = xx3
                    yy1 = yy3
                Next
                i = N
                yy1 = CInt(Yo + (MyG.Ymax - W.Z(i)) * ScaleY + Offset * Math.Sin(ANG) * ScaleY)
                xx1 = CInt(Xo + (W.X(i) - MyG.Xmin) * ScaleX - Offset * Math.Cos(ANG) * ScaleX)

                path.AddLine(xx2, yy2, xx1, yy1)
                path.CloseFigure()

                Dim MyTrans As Integer = CInt(Math.Max(ShowTransparentLevel, 25))
                MyBrush.Color = ReturnColor(ShowTransparentModel, MyTrans, MyFillBrush.Color)
                g.FillPath(MyBrush, path)
                g.DrawPath(MyPen, path)
            Catch ex As Exception

            End Try
            ' Labels go through the _Perp variant so they match the horizontal offsets used here.
            If Show_MinMaxB Then PlotValuesLocalMaximaMin_Perp(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, VALI, VALJ, iR, MyUnit, OptTypeValSwitch)
            MyFont.Dispose()
            MyBrush.Dispose()
            MyBrush1.Dispose()
            path.Dispose()

        End Sub

    End Class

End Module
End Namespace
