' Draws result diagrams along a single pile onto a GDI+ surface: cap shear, lateral soil
' reactions, axial load, displacements, rotations, side shear, strength parameter c, and wave and
' flow loads. Each public Draw_ method copies per-station results from the StressPoint W into two
' parallel arrays. The first holds the value used at each station and the second the value used
' just after it, optionally combining the x and y components. The arrays then go to one of two
' shared renderers. Draw_Along_Points offsets values perpendicular to the pile chord, while
' Draw_Along_Points_Perp offsets them horizontally on screen. Both build one closed path, fill it
' with a translucent colour, outline it, and can then label extrema.
Namespace DEEPEX2014
Partial Module MOD_PileClass

    Partial Public Class Pile


        ''' <summary>
        ''' The cap shear is drawn twice, first negated and then as stored, so the same diagram
        ''' appears mirrored on both sides of the pile axis. OptAxisType 0 takes x, 1 takes y, and 2
        ''' takes the resultant sqrt(x²+y²). For example, a top x of 3 and y of 4 give 5, drawn at
        ''' -5 and then at 5. Any other OptAxisType leaves both arrays at the zeros from ReDim, so
        ''' only a flat outline along the baseline is drawn.
        ''' </summary>
        Public Sub Draw_PileCap_Shear(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, _
                               ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef OptAxisType As Integer)
            ' Any runtime error jumps to L0 and abandons the remaining drawing, but L0 still
            ' disposes the pen created here.
            On Error GoTo L0
            Dim MyPen As New Pen(Brushes.Crimson, 2)
            Dim P(), P1() As Double
            Dim i As Integer
            Dim uB As Integer
            ' The arrays get one entry per result station. TOP values go to VALI and BOT values to
            ' VALJ, so a difference between them shows as a step at that station.
            uB = W.PYpileRES.GetUpperBound(0)
            ReDim P(uB), P1(uB)

            Select Case OptAxisType
                Case 0 'xx
                    For i = 0 To uB
                        ' A negative value moves the tip to the opposite side of the axis, because
                        ' the renderer multiplies the value by the sine and cosine of the
                        ' perpendicular.
                        P(i) = -W.PYpileRES(i).VcapTOP
                        P1(i) = -W.PYpileRES(i).VcapBOT
                    Next
                Case 1 'yy
                    For i = 0 To uB
                        P(i) = -W.PYpileRES(i).VcapTOPYY
                        P1(i) = -W.PYpileRES(i).VcapBOTYY
                    Next
                Case 2 'xx+yy
                    For i = 0 To uB
                        P(i) = -Math.Sqrt(Math.Pow(W.PYpileRES(i).VcapTOP, 2) + Math.Pow(W.PYpileRES(i).VcapTOPYY, 2))
                        P1(i) = -Math.Sqrt(Math.Pow(W.PYpileRES(i).VcapBOT, 2) + Math.Pow(W.PYpileRES(i).VcapBOTYY, 2))
                    Next
            End Select
            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, P, P1, Project3D.GeneralInfo.RoundF, Project3D.GeneralInfo.UnitF, False, True, False)


            ' The second pass refills the same arrays in place with the same pen and brush, so the
            ' two layers differ only in sign.
            Select Case OptAxisType
                Case 0 'xx
                    For i = 0 To uB
                        P(i) = W.PYpileRES(i).VcapTOP
                        P1(i) = W.PYpileRES(i).VcapBOT
                    Next
                Case 1 'yy
                    For i = 0 To uB
                        P(i) = W.PYpileRES(i).VcapTOPYY
                        P1(i) = W.PYpileRES(i).VcapBOTYY
                    Next
                Case 2 'xx+yy
                    For i = 0 To uB
                        P(i) = Math.Sqrt(Math.Pow(W.PYpileRES(i).VcapTOP, 2) + Math.Pow(W.PYpileRES(i).VcapTOPYY, 2))
                        P1(i) = Math.Sqrt(Math.Pow(W.PYpileRES(i).VcapBOT, 2) + Math.Pow(W.PYpileRES(i).VcapBOTYY, 2))
                    Next
            End Select
            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, P, P1, Project3D.GeneralInfo.RoundF, Project3D.GeneralInfo.UnitF, False, True, False)
L0:
            ' This method owns the pen. The renderers never dispose the pen they are given.
            If MyPen IsNot Nothing Then MyPen.Dispose()
        End Sub
        ''' <summary>
        ''' Both arrays get the same value per station, so the diagram is a continuous polyline
        ''' without steps. Case 2 combines the x and y reactions as a resultant magnitude, which is
        ''' never negative.
        ''' </summary>
        Public Sub Draw_Pile_LateralSoilReactions(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, _
                               ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef OptAxisType As Integer)
            On Error GoTo L0

            Dim P(), P1() As Double
            Dim i As Integer
            Dim uB As Integer
            uB = W.PYpileRES.GetUpperBound(0)
            ReDim P(uB), P1(uB)

            Select Case OptAxisType
                Case 0 'xx
                    For i = 0 To uB
                        P(i) = W.PYpileRES(i).HReaction_XX
                        P1(i) = W.PYpileRES(i).HReaction_XX
                    Next
                Case 1 'yy
                    For i = 0 To uB
                        P(i) = W.PYpileRES(i).HReaction_YY
                        P1(i) = W.PYpileRES(i).HReaction_YY
                    Next
                Case 2 'xx+yy
                    For i = 0 To uB
                        P(i) = Math.Sqrt(Math.Pow(W.PYpileRES(i).HReaction_XX, 2) + Math.Pow(W.PYpileRES(i).HReaction_YY, 2))
                        P1(i) = P(i)
                    Next
            End Select
            ' Pens.Black is a stock pen shared by the framework. It is passed through and never
            ' disposed by the renderer.
            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, P, P1, Project3D.GeneralInfo.RoundF, Project3D.GeneralInfo.UnitF, False, True)

L0:
        End Sub
        ''' <summary>
        ''' When OptShowCap is set, the cap load (Pcap) is drawn first in orange with a red outline.
        ''' The axial diagram drawn afterwards then paints over it. Paxial and PaxialBot feed the
        ''' two arrays, so Paxial 100 with PaxialBot 80 at one station makes the outline step from
        ''' 100 to 80 there. OptShowCap has no effect on the axial layer itself.
        ''' </summary>
        Public Sub Draw_Pile_AxialLoadDistribution(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, _
                               ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef OptShowCap As Boolean)
            ' An error anywhere jumps to L0 and skips every layer not yet drawn.
            On Error GoTo L0
            Dim P(), P1() As Double
            Dim i As Integer
            Dim uB As Integer
            uB = W.PYpileRES.GetUpperBound(0)
            ReDim P(uB), P1(uB)

            If OptShowCap = True Then
                For i = 0 To uB
                    P(i) = W.PYpileRES(i).Pcap
                    P1(i) = W.PYpileRES(i).Pcap
                Next
                Dim MyPen As New Pen(Color.Red, 2)
                Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, Brushes.Orange, MyPen, Offset, P, P1, Project3D.GeneralInfo.RoundF, Project3D.GeneralInfo.UnitF, False, True)
                MyPen.Dispose()
            End If


            For i = 0 To uB
                P(i) = W.PYpileRES(i).Paxial
                P1(i) = W.PYpileRES(i).PaxialBot
            Next
            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, P, P1, Project3D.GeneralInfo.RoundF, Project3D.GeneralInfo.UnitF, False, True)


L0:
        End Sub
        ''' <summary>
        ''' Displacements use the horizontal renderer with displacement rounding and units. Case 2
        ''' takes the stored DxMax rather than combining DX and DY here.
        ''' </summary>
        Public Sub Draw_Pile_LateralDisplacements(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, _
                              ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef OptAxisType As Integer)
            On Error GoTo L0
            Dim P(), P1() As Double
            Dim i As Integer
            Dim uB As Integer
            uB = W.PYpileRES.GetUpperBound(0)
            ReDim P(uB), P1(uB)

            Select Case OptAxisType
                Case 0 'xx
                    For i = 0 To uB
                        P(i) = W.PYpileRES(i).DX
                        P1(i) = W.PYpileRES(i).DX
                    Next
                Case 1 'yy
                    For i = 0 To uB
                        P(i) = W.PYpileRES(i).DY
                        P1(i) = W.PYpileRES(i).DY
                    Next
                Case 2 'xx+yy
                    For i = 0 To uB
                        P(i) = W.PYpileRES(i).DxMax
                        P1(i) = W.PYpileRES(i).DxMax
                    Next
            End Select
            Draw_Along_Points_Perp(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, P, P1, Project3D.GeneralInfo.RoundDX, Project3D.GeneralInfo.UnitD, False, True)

L0:
        End Sub
        ''' <summary>
        ''' OptAxisType is not read. DZ is always drawn, and through the horizontal renderer like
        ''' the lateral displacements.
        ''' </summary>
        Public Sub Draw_Pile_VerticalDisplacement(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, _
                              ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef OptAxisType As Integer)
            On Error GoTo L0

            Dim P(), P1() As Double
            Dim i As Integer
            Dim uB As Integer
            uB = W.PYpileRES.GetUpperBound(0)
            ReDim P(uB), P1(uB)

            For i = 0 To uB
                P(i) = W.PYpileRES(i).DZ
                P1(i) = W.PYpileRES(i).DZ
            Next
            Draw_Along_Points_Perp(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, P, P1, Project3D.GeneralInfo.RoundDX, Project3D.GeneralInfo.UnitD, False, True)

L0:
        End Sub
        ''' <summary>
        ''' Rotations can be combined into a resultant. The label unit is the literal "rad", not a
        ''' project unit.
        ''' </summary>
        Public Sub Draw_Pile_LateralRotations(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, _
                              ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef OptAxisType As Integer)
            On Error GoTo L0
            Dim P(), P1() As Double
            Dim i As Integer
            Dim uB As Integer
            uB = W.PYpileRES.GetUpperBound(0)
            ReDim P(uB), P1(uB)

            Select Case OptAxisType
                Case 0 'xx
                    For i = 0 To uB
                        P(i) = W.PYpileRES(i).RX
                        P1(i) = W.PYpileRES(i).RX
                    Next
                Case 1 'yy
                    For i = 0 To uB
                        P(i) = W.PYpileRES(i).RY
                        P1(i) = W.PYpileRES(i).RY
                    Next
                Case 2 'xx+yy
                    For i = 0 To uB
                        P(i) = Math.Sqrt(Math.Pow(W.PYpileRES(i).RX, 2) + Math.Pow(W.PYpileRES(i).RY, 2))
                        P1(i) = Math.Sqrt(Math.Pow(W.PYpileRES(i).RX, 2) + Math.Pow(W.PYpileRES(i).RY, 2))
                    Next
            End Select
            ' Rotations reuse the displacement rounding setting RoundDX.
            Draw_Along_Points_Perp(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, P, P1, Project3D.GeneralInfo.RoundDX, "rad", False, True)

L0:
        End Sub
        ''' <summary>
        ''' Side shear has no axis option. The station count comes from tf_shaft, the values are
        ''' labelled with the stress unit UnitS, and the pen comes from the shared results settings.
        ''' </summary>
        Public Sub Draw_Pile_SideShear(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, _
                            ByRef MyFillBrush As SolidBrush, ByRef Offset As Double)
            On Error GoTo L0
            Dim P(), P1() As Double
            Dim i As Integer
            Dim uB As Integer
            uB = W.tf_shaft.GetUpperBound(0)
            ReDim P(uB), P1(uB)
            For i = 0 To uB
                P(i) = W.tf_shaft(i)
                P1(i) = W.tf_shaft(i)
            Next
            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, DrawResultsSettings(44).MyPen, Offset, P, P1, Project3D.GeneralInfo.RoundF, Project3D.GeneralInfo.UnitS, False, True)
L0:
        End Sub
        ''' <summary>
        ''' The size is taken from tf_shaft but the values are read from W.c, so c needs at least as
        ''' many entries as tf_shaft. Otherwise the out-of-range read jumps to L0 and nothing is
        ''' drawn.
        ''' </summary>
        Public Sub Draw_Pile_SuOrC(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, _
                            ByRef MyFillBrush As SolidBrush, ByRef Offset As Double)
            On Error GoTo L0
            Dim P(), P1() As Double
            Dim i As Integer
            Dim uB As Integer
            uB = W.tf_shaft.GetUpperBound(0)
            ReDim P(uB), P1(uB)
            For i = 0 To uB
                P(i) = W.c(i)
                P1(i) = W.c(i)
            Next
            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, DrawResultsSettings(48).MyPen, Offset, P, P1, Project3D.GeneralInfo.RoundF, Project3D.GeneralInfo.UnitS, False, True)
L0:
        End Sub
        ''' <summary>
        ''' Only uWaveX sets the station count. For cases 1 and 2, uWaveY must be at least as long,
        ''' or the read fails and the method exits at L0.
        ''' </summary>
        Public Sub Draw_Pile_LateralWaveLoads(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, _
                            ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef OptAxisType As Integer)
            On Error GoTo L0
            Dim P(), P1() As Double
            Dim i As Integer
            Dim uB As Integer
            uB = W.uWaveX.GetUpperBound(0)
            ReDim P(uB), P1(uB)
            Select Case OptAxisType
                Case 0 'xx
                    For i = 0 To uB
                        P(i) = W.uWaveX(i)
                        P1(i) = W.uWaveX(i)
                    Next
                Case 1 'yy
                    For i = 0 To uB
                        P(i) = W.uWaveY(i)
                        P1(i) = W.uWaveY(i)
                    Next
                Case 2 'xx+yy
                    For i = 0 To uB
                        P(i) = Math.Sqrt(Math.Pow(W.uWaveX(i), 2) + Math.Pow(W.uWaveY(i), 2))
                        P1(i) = P(i)
                    Next
            End Select
            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, P, P1, Project3D.GeneralInfo.RoundF, Project3D.GeneralInfo.UnitF, False, True)
L0:
        End Sub
        Public Sub Draw_Pile_LateralFlowLoads(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, _
                           ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef OptAxisType As Integer)
            On Error GoTo L0

            Dim P(), P1() As Double
            Dim i As Integer
            Dim uB As Integer
            ' The flow arrays uFlowX and uFlowY are sized against uWaveX, so they need at least
            ' that many entries.
            uB = W.uWaveX.GetUpperBound(0)
            ReDim P(uB), P1(uB)
            Select Case OptAxisType
                Case 0 'xx
                    For i = 0 To uB
                        P(i) = W.uFlowX(i)
                        P1(i) = W.uFlowX(i)
                    Next
                Case 1 'yy
                    For i = 0 To uB
                        P(i) = W.uFlowY(i)
                        P1(i) = W.uFlowY(i)
                    Next
                Case 2 'xx+yy
                    For i = 0 To uB
                        P(i) = Math.Sqrt(Math.Pow(W.uFlowX(i), 2) + Math.Pow(W.uFlowY(i), 2))
                        P1(i) = P(i)
                    Next
            End Select
            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, P, P1, Project3D.GeneralInfo.RoundF, Project3D.GeneralInfo.UnitF, False, True)

L0:
        End Sub


        ''' <summary>
        ''' Builds one closed GraphicsPath: the baseline at station 0, then for each station the
        ''' VALI tip and the VALJ tip, and finally back to the baseline at the last station. The
        ''' path is filled with a translucent version of MyFillBrush's colour and outlined with
        ''' MyPen. The caller keeps ownership of MyPen and MyFillBrush. iR, MyUnit and
        ''' OptTypeValSwitch are used only by the extrema labeller.
        ''' </summary>
        Public Sub Draw_Along_Points(ByRef g As Graphics, ByRef W As StressPoint, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, _
               ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, ByVal iR As Integer, ByVal MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByRef Show_MinMaxB As Boolean)
            Dim myFONT As New Font("Arial", 8, FontStyle.Regular)
            Dim MYBRUSH As New SolidBrush(Color.Black)
            Dim MYBRUSHSFONDO As New SolidBrush(Color.Black)
            Dim i As Integer, o As Integer, j As Integer, M As Integer, XX As Integer, YY As Integer
            Dim X1 As Integer, Y1 As Integer
            Dim XC1 As Integer, YC1 As Integer, XC2 As Integer, YC2 As Integer
            Dim ScaleX As Double, ScaleY As Double
            Dim MyPOINTIC1(), MyPOINTIC2() As Point
            Dim TIDA As Double
            ScaleX = MyG.ScaleX
            ScaleY = MyG.ScaleY
            Dim MyPath10 As New Drawing2D.GraphicsPath
            Try
                ' j is the last index of VALI. W.X, W.Z and VALJ need at least j+1 entries.
                ' Otherwise the exception is caught, nothing is filled, and the extrema labels are
                ' still attempted.
                j = VALI.GetUpperBound(0)
                ' FindAnglefromX gives the direction of the chord from the last station to the
                ' first, and adding a quarter turn makes it perpendicular. A single direction
                ' serves the whole pile, so all offsets stay parallel even if the stations do not
                ' lie on a straight line.
                TIDA = FindAnglefromX(W.X(j), W.Z(j), W.X(0), W.Z(0))
                TIDA = TIDA + Math.PI / 2
                o = 0
                ' Model to screen: x pixel = Xo + (X - Xmin)·ScaleX and y pixel = Yo + (Ymax -
                ' Z)·ScaleY, so higher Z plots higher on screen. For example, Xo 50, Xmin 0, X 2
                ' and ScaleX 10 give 70. Yo 20, Ymax 5, Z -3 and ScaleY 10 give 100. Offset is in
                ' model units, so it is multiplied by the scale.
                YY = CType(Yo + (MyG.Ymax - W.Z(o)) * ScaleY + Offset * Math.Sin(TIDA) * ScaleY, Integer)
                XX = CType(Xo + (W.X(o) - MyG.Xmin) * ScaleX - Offset * Math.Cos(TIDA) * ScaleX, Integer)
                For o = 0 To j
                    ' The tip sits VALI(o)·SCLDraw pixels from the shifted baseline along the
                    ' perpendicular. SCLDraw is not multiplied by ScaleX or ScaleY. With VALI 4
                    ' and SCLDraw 3 the tip is 12 pixels out. The sine term is added while the
                    ' cosine term is subtracted.
                    Y1 = CType(Yo + (MyG.Ymax - W.Z(o)) * ScaleY + VALI(o) * SCLDraw * Math.Sin(TIDA) + Offset * Math.Sin(TIDA) * ScaleY, Integer)
                    X1 = CType(Xo + (W.X(o) - MyG.Xmin) * ScaleX - VALI(o) * SCLDraw * Math.Cos(TIDA) - Offset * Math.Cos(TIDA) * ScaleX, Integer)
                    ' Each station adds two edges, from the previous point to its VALI tip and
                    ' then to its VALJ tip. XX and YY carry the last VALJ tip into the next
                    ' station, which links the stations in order.
                    MyPath10.AddLine(XX, YY, X1, Y1)
                    YC2 = CType(Yo + (MyG.Ymax - W.Z(o)) * ScaleY + VALJ(o) * SCLDraw * Math.Sin(TIDA) + Offset * Math.Sin(TIDA) * ScaleY, Integer)
                    XC2 = CType(Xo + (W.X(o) - MyG.Xmin) * ScaleX - VALJ(o) * SCLDraw * Math.Cos(TIDA) - Offset * Math.Cos(TIDA) * ScaleX, Integer)
                    MyPath10.AddLine(X1, Y1, XC2, YC2)
                    XX = XC2 : YY = YC2
                Next o
                ' The closing edge drops back to the baseline at the last station. CloseFigure
                ' then joins it to the first baseline point, so the filled area lies between the
                ' pile axis and the value curve.
                o = j
                YY = CType(Yo + (MyG.Ymax - W.Z(o)) * ScaleY + Offset * Math.Sin(TIDA) * ScaleY, Integer)
                XX = CType(Xo + (W.X(o) - MyG.Xmin) * ScaleX - Offset * Math.Cos(TIDA) * ScaleX, Integer)
                MyPath10.AddLine(X1, Y1, XX, YY)
                MyPath10.CloseFigure()

                Dim L0 As Integer
                '-----------------TRANSPARENCY PARAMETER
                L0 = CType(Math.Max(ShowTransparentLevel, 25), Integer)
                '-----------------END OF TRANSPARENCY PARAMETER
                MYBRUSH.Color = ReturnColor(ShowTransparentModel, L0, MyFillBrush.Color)
                ' The fill is painted before the outline so the outline is not covered by the
                ' translucent fill.
                g.FillPath(MYBRUSH, MyPath10)
                g.DrawPath(MyPen, MyPath10)
            Catch ex As Exception

            End Try
            ' This runs outside the Try block, so extrema labels are attempted even when building
            ' or painting the path failed.
            If Show_MinMaxB = True Then
                PlotValuesLocalMaximaMin(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, VALI, VALJ, iR, MyUnit, OptTypeValSwitch)
            End If
            ' Only objects created in this method are disposed here. The pen and fill brush passed
            ' in are left to the caller.
            myFONT.Dispose()
            MYBRUSH.Dispose()
            MYBRUSHSFONDO.Dispose()
            MyPath10.Dispose()
        End Sub

        ''' <summary>
        ''' Builds the same closed path as Draw_Along_Points, but each value shifts only the screen
        ''' x coordinate. The y coordinate stays at the station's shifted baseline, so the diagram
        ''' extends horizontally whatever the pile's inclination. Offset is still applied along the
        ''' chord perpendicular, as in Draw_Along_Points.
        ''' </summary>
        Public Sub Draw_Along_Points_Perp(ByRef g As Graphics, ByRef W As StressPoint, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, _
              ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, ByVal iR As Integer, ByVal MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByRef Show_MinMaxB As Boolean)
            Dim myFONT As New Font("Arial", 8, FontStyle.Regular)
            Dim MYBRUSH As New SolidBrush(Color.Black)
            Dim MYBRUSHSFONDO As New SolidBrush(Color.Black)
            Dim i As Integer, o As Integer, j As Integer, M As Integer, XX As Integer, YY As Integer
            Dim X1 As Integer, Y1 As Integer
            Dim XC1 As Integer, YC1 As Integer, XC2 As Integer, YC2 As Integer
            Dim ScaleX As Double, ScaleY As Double
            Dim MyPOINTIC1(), MyPOINTIC2() As Point
            Dim TIDA As Double
            ScaleX = MyG.ScaleX
            ScaleY = MyG.ScaleY
            Dim MyPath10 As New Drawing2D.GraphicsPath
            Try
                j = VALI.GetUpperBound(0)
                TIDA = FindAnglefromX(W.X(j), W.Z(j), W.X(0), W.Z(0))
                TIDA = TIDA + Math.PI / 2
                o = 0
                YY = CType(Yo + (MyG.Ymax - W.Z(o)) * ScaleY + Offset * Math.Sin(TIDA) * ScaleY, Integer)
                XX = CType(Xo + (W.X(o) - MyG.Xmin) * ScaleX - Offset * Math.Cos(TIDA) * ScaleX, Integer)
                For o = 0 To j
                    Y1 = CType(Yo + (MyG.Ymax - W.Z(o)) * ScaleY + Offset * Math.Sin(TIDA) * ScaleY, Integer)
                    ' A positive value moves the tip left, because the value is subtracted and not
                    ' multiplied by the cosine. For example, VALI 0.02 with SCLDraw 1000 puts the
                    ' tip 20 pixels left of the baseline.
                    X1 = CType(Xo + (W.X(o) - MyG.Xmin) * ScaleX - VALI(o) * SCLDraw - Offset * ScaleX * Math.Cos(TIDA), Integer)
                    MyPath10.AddLine(XX, YY, X1, Y1)
                    ' YC2 equals Y1 here, so the step from the VALI tip to the VALJ tip is purely
                    ' horizontal.
                    YC2 = CType(Yo + (MyG.Ymax - W.Z(o)) * ScaleY + Offset * Math.Sin(TIDA) * ScaleY, Integer)
                    XC2 = CType(Xo + (W.X(o) - MyG.Xmin) * ScaleX - VALJ(o) * SCLDraw - Offset * ScaleX * Math.Cos(TIDA), Integer)
                    MyPath10.AddLine(X1, Y1, XC2, YC2)
                    XX = XC2 : YY = YC2
                Next o
                o = j
                YY = CType(Yo + (MyG.Ymax - W.Z(o)) * ScaleY + Offset * Math.Sin(TIDA) * ScaleY, Integer)
                XX = CType(Xo + (W.X(o) - MyG.Xmin) * ScaleX - Offset * Math.Cos(TIDA) * ScaleX, Integer)
                MyPath10.AddLine(X1, Y1, XX, YY)
                MyPath10.CloseFigure()

                Dim L0 As Integer
                '-----------------TRANSPARENCY PARAMETER
                L0 = CType(Math.Max(ShowTransparentLevel, 25), Integer)
                '-----------------END OF TRANSPARENCY PARAMETER
                MYBRUSH.Color = ReturnColor(ShowTransparentModel, L0, MyFillBrush.Color)
                g.FillPath(MYBRUSH, MyPath10)
                g.DrawPath(MyPen, MyPath10)
            Catch ex As Exception

            End Try
            If Show_MinMaxB = True Then
                ' The horizontal variant of the extrema labeller is called, so labels line up with
                ' the horizontally offset tips.
                PlotValuesLocalMaximaMin_Perp(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, VALI, VALJ, iR, MyUnit, OptTypeValSwitch)
            End If
            myFONT.Dispose()
            MYBRUSH.Dispose()
            MYBRUSHSFONDO.Dispose()
            MyPath10.Dispose()

        End Sub

    End Class

End Module
End Namespace
