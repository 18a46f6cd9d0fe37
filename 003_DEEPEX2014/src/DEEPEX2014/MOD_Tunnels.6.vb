' Draws tunnel-lining results onto a GDI+ Graphics surface: stress-ratio bands coloured along the
' lining, and distributed surcharge diagrams plotted beside it. Every routine reads the node
' coordinates x and y and the per-node result tables from the shared TunnelResults(segid) entry,
' selecting load case MyN. World coordinates become pixels through Xo + (x - Xmin) * ScaleX and Yo
' + (Ymax - y) * ScaleY, so world y grows upward while screen y grows downward. GetOffsetPoint
' supplies the perpendicular offset vectors that the band routines use to give the lining its
' width.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DeepEx.Cudafy.BoundingVolumeHierarchy
Imports GMap.NET.Internals

Namespace DEEPEX2014
Partial Module MOD_Tunnels
    Partial Public Class TunnelInstance


        ''' <summary>
        ''' Draws one coloured quadrilateral per lining segment, with width equal to the lining's
        ''' heq and colour taken from the bending stress ratio StressCheck of case MyN. When
        ''' Show_MinMax is set, it can also label the largest ratio. Output is produced only when
        ''' MyG.ReverseY is true.
        ''' </summary>
        Sub Draw_StressRatioOnTunnel(ByRef segid As Integer, ByRef g As Graphics, ByVal MyN As Integer, ByVal MyG As MODgraphs.GraphSetting, ByVal Xo As Double, Yo As Double, ByRef MyFont As Font, ByRef P3 As Project3D_Deep)

            Dim i As Integer, j As Integer, myY As Integer, myX As Integer
            Dim b As New SolidBrush(Color.Black) ' Text brush
            Dim c As New SolidBrush(Color.Black) ' Line brush
            Dim SCLx As Double = MyG.ScaleX
            Dim SCLy As Double = MyG.ScaleY
            Dim SB As New SolidBrush(Color.Blue) 'New initialization

            Dim DrawVal As Double
            Dim Type As Integer = 1 ' Leave it !!!!
            Dim triangleUpperRight As GraphicsPath
            Dim myPointsX(3), myPointsY(3) As Double
            Dim myDeltaX, R, myDistance As Double
            Dim myOffsetX(), myOffsetY(), myOffsetAngle(), iSign As Double

            ' When ReverseY is false the block is skipped entirely, so nothing is drawn and only
            ' the brushes are disposed.
            If MyG.ReverseY Then
                triangleUpperRight = New GraphicsPath

                myX = CInt(Xo + (TunnelResults(segid).x(0) - MyG.Xmin) * SCLx)

                myDeltaX = P3.GeneralInfo.ConvDX

                ' Holds one offset vector per node, sized to the node count, so that each segment
                ' can read the vector belonging to its start node.
                ReDim myOffsetX(TunnelResults(segid).x.GetUpperBound(0))
                ReDim myOffsetY(TunnelResults(segid).x.GetUpperBound(0))
                ReDim myOffsetAngle(TunnelResults(segid).x.GetUpperBound(0))

                ' Computes a normal vector at every node. The first and last nodes use their
                ' single adjacent segment, and interior nodes use the chord between their two
                ' neighbours. At least two nodes are required, because x(j + 1) or x(j - 1) is
                ' read with no error handling.
                For j = 0 To TunnelResults(segid).x.GetUpperBound(0)

                    If j = 0 Then
                        'myOffsetPoint
                        Dim xz1, xz2, yz1, yz2 As Double
                        Dim xz, yz As Double
                        xz1 = TunnelResults(segid).x(j)
                        xz2 = TunnelResults(segid).x(j + 1)
                        yz1 = TunnelResults(segid).y(j)
                        yz2 = TunnelResults(segid).y(j + 1)
                        ' GetOffsetPoint returns the offset relative to the point it is given, so
                        ' this midpoint only sets where the normal is anchored. The vector stored
                        ' for the node is independent of it.
                        xz = (xz1 + xz2) / 2
                        yz = (yz1 + yz2) / 2

                        Dim sign As Double = 1 '+-1 -1 inward +1 outward sign

                        ' The offset length is the lining's heq. The returned vector is the chord
                        ' direction rotated 90° counter-clockwise in world axes, because sign
                        ' starts at +1.
                        GetOffsetPoint(xz1, yz1, xz2, yz2, xz, yz, P3.Linings(TunnelResults(segid).sectionId).heq, myOffsetX(j), myOffsetY(j), myOffsetAngle(j), sign)

                    ElseIf j = TunnelResults(segid).x.GetUpperBound(0) Then
                        'myOffsetPoint
                        Dim xz1, xz2, yz1, yz2 As Double
                        Dim xz, yz As Double
                        xz1 = TunnelResults(segid).x(j - 1)
                        xz2 = TunnelResults(segid).x(j)
                        yz1 = TunnelResults(segid).y(j - 1)
                        yz2 = TunnelResults(segid).y(j)
                        xz = (xz1 + xz2) / 2
                        yz = (yz1 + yz2) / 2

                        Dim sign As Double = 1 '+-1 -1 inward +1 outward sign

                        GetOffsetPoint(xz1, yz1, xz2, yz2, xz, yz, P3.Linings(TunnelResults(segid).sectionId).heq, myOffsetX(j), myOffsetY(j), myOffsetAngle(j), sign)
                    Else
                        'myOffsetPoint
                        Dim xz1, xz2, yz1, yz2 As Double
                        Dim xz, yz As Double
                        ' Interior nodes take the chord from j-1 to j+1, which averages the
                        ' directions of the two segments meeting at node j. For example, nodes at
                        ' (0,0), (1,0) and (2,1) give the chord (2,1) at node 1.
                        xz1 = TunnelResults(segid).x(j - 1)
                        xz2 = TunnelResults(segid).x(j + 1)
                        yz1 = TunnelResults(segid).y(j - 1)
                        yz2 = TunnelResults(segid).y(j + 1)
                        xz = (xz1 + xz2) / 2
                        yz = (yz1 + yz2) / 2

                        Dim sign As Double = 1 '+-1 -1 inward +1 outward sign

                        GetOffsetPoint(xz1, yz1, xz2, yz2, xz, yz, P3.Linings(TunnelResults(segid).sectionId).heq, myOffsetX(j), myOffsetY(j), myOffsetAngle(j), sign)
                    End If

                Next

                ' Loops over segments, not nodes. The upper bound minus one stops the last segment
                ' at node n-1 to node n.
                For j = 0 To TunnelResults(segid).x.GetUpperBound(0) - 1

                    Dim angle As Double

                    angle = Mod_Math.FindAnglefromX(TunnelResults(segid).x(j + 1), TunnelResults(segid).y(j + 1), TunnelResults(segid).x(j), TunnelResults(segid).y(j)) 'angle_offset


                    ' GEOMETRY INPUT
                    myPointsX(0) = TunnelResults(segid).x(j)
                    ' Corners run from node j, to node j plus its offset, to node j+1 plus the
                    ' same offset of node j, and back to node j+1. Each band is therefore a
                    ' parallelogram of width heq lying on the node side of the lining.
                    myPointsX(1) = TunnelResults(segid).x(j) + myOffsetX(j)
                    myPointsX(2) = TunnelResults(segid).x(j + 1) + myOffsetX(j)
                    myPointsX(3) = TunnelResults(segid).x(j + 1)

                    myPointsY(0) = TunnelResults(segid).y(j)
                    myPointsY(1) = TunnelResults(segid).y(j) + myOffsetY(j)
                    myPointsY(2) = TunnelResults(segid).y(j + 1) + myOffsetY(j)
                    myPointsY(3) = TunnelResults(segid).y(j + 1)

                    ' ELEMENT GEOMETRY AND LOAD
                    Try
                        ' The ratio is rounded to one decimal before colouring, so for example
                        ' 0.84 and 0.76 both become 0.8 and receive the same colour.
                        R = Math.Round(TunnelResults(segid).StressCheck(j, MyN), 1)
                        SB.Color = interpolatedColor(R)
                    Catch ex As Exception
                        ' Any failure while reading the ratio or mapping it to a colour paints
                        ' that segment red, and the remaining segments are still drawn.
                        SB.Color = Color.Red
                    End Try

                    ' Receives world coordinates. The MyG, Xo and Yo arguments carry the
                    ' world-to-screen transform.
                    DrawFillPath(g, myPointsX, myPointsY, MyG, Xo, Yo, SB)
                Next

                If MOD_DrawDeepEX2D.Show_MinMax Then
                    Dim MyY1 As Double = TunnelResults(segid).y(0)
                    Dim Myx1 As Double

                    ' The search starts from zero, so only a positive ratio moves the label. If no
                    ' ratio is positive, the label reads 0 at the initial MyY1 and Myx1.
                    DrawVal = 0
                    For j = 0 To TunnelResults(segid).y.GetUpperBound(0)
                        If TunnelResults(segid).StressCheck(j, MyN) > DrawVal Then
                            MyY1 = TunnelResults(segid).y(j)
                            ' Shifts the label half a lining thickness in world x so that it sits
                            ' beside the band rather than on it.
                            Myx1 = TunnelResults(segid).x(j) + P3.Linings(TunnelResults(segid).sectionId).heq / 2
                            DrawVal = TunnelResults(segid).StressCheck(j, MyN)
                        End If
                    Next
                    ' Converts the world position to pixels with the same transform as the bands,
                    ' then nudges the text 5 px right and 5 px up.
                    myY = CInt(Yo + (MyG.Ymax - MyY1) * SCLy - 5)
                    myX = CInt(Xo + (Myx1 - MyG.Xmin) * SCLx + 5)
                    g.DrawString(Math.Round(DrawVal, 3), MyFont, b, myX, myY)
                End If

            End If
            ' The brushes are disposed here, and the path only if it was created, which happens
            ' when ReverseY was true.
            b.Dispose()
            c.Dispose()
            SB.Dispose()
            If triangleUpperRight IsNot Nothing Then triangleUpperRight.Dispose()
        End Sub

        ''' <summary>
        ''' Builds a diagram of the qx surcharge for case MyN and passes it to Draw_Along_PointsTun
        ''' with pen OrangeRed and fixAngle 0. The label precision is one more decimal than RoundF.
        ''' </summary>
        Sub Draw_Surchargeqx(ByRef segid As Integer, ByRef g As Graphics, ByVal MyN As Integer, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, Yo As Double, ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef MyI As ProjectInformation)

            ' Any runtime error jumps to L0, so a bad segid or MyN silently draws nothing further.
            On Error GoTo L0
            Dim i, j As Integer
            Dim vali(), valj() As Double

            ' Both arrays are sized from the dx table, so they assume dx, qx and the node arrays
            ' share the same upper bound.
            ReDim vali(TunnelResults(segid).dx.GetUpperBound(0))
            ReDim valj(TunnelResults(segid).dx.GetUpperBound(0))

            For i = 0 To TunnelResults(segid).dx.GetUpperBound(0)
                ' The start value and end value at each node are the same, so the diagram has no
                ' step at any node.
                vali(i) = TunnelResults(segid).qx(i, MyN)
                valj(i) = TunnelResults(segid).qx(i, MyN)
            Next

            Draw_Along_PointsTun(segid, g, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.OrangeRed, Offset, vali, valj, MyI.RoundF + 1, MyI.UnitS, False, True, 0, True)

L0:
        End Sub
        ''' <summary>
        ''' Plots the qz diagram, which is read from the qy column, and passes fixAngle 1 with a red
        ''' pen. Otherwise it is identical to Draw_Surchargeqx.
        ''' </summary>
        Sub Draw_Surchargeqz(ByRef segid As Integer, ByRef g As Graphics, ByVal MyN As Integer, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, Yo As Double, ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef MyI As ProjectInformation)

            On Error GoTo L0
            Dim i, j As Integer
            Dim vali(), valj() As Double

            ReDim vali(TunnelResults(segid).dx.GetUpperBound(0))
            ReDim valj(TunnelResults(segid).dx.GetUpperBound(0))

            For i = 0 To TunnelResults(segid).dx.GetUpperBound(0)
                vali(i) = TunnelResults(segid).qy(i, MyN)
                valj(i) = TunnelResults(segid).qy(i, MyN)
            Next

            Draw_Along_PointsTun(segid, g, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Red, Offset, vali, valj, MyI.RoundF + 1, MyI.UnitS, False, True, 1, True)

L0:
        End Sub
        ''' <summary>
        ''' Plots the magnitude of the combined surcharge and passes fixAngle 2, which lets the
        ''' drawing follow the lining direction.
        ''' </summary>
        Sub Draw_SurchargeComb(ByRef segid As Integer, ByRef g As Graphics, ByVal MyN As Integer, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, Yo As Double, ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef MyI As ProjectInformation)

            On Error GoTo L0
            Dim i, j As Integer
            Dim vali(), valj() As Double

            ReDim vali(TunnelResults(segid).dx.GetUpperBound(0))
            ReDim valj(TunnelResults(segid).dx.GetUpperBound(0))

            For i = 0 To TunnelResults(segid).dx.GetUpperBound(0)
                ' The resultant is always non-negative, so the sign of the components is lost. For
                ' example, qx = 3 and qy = -4 give 5.
                vali(i) = Math.Sqrt(TunnelResults(segid).qy(i, MyN) ^ 2 + TunnelResults(segid).qx(i, MyN) ^ 2)
                valj(i) = vali(i)
            Next

            Draw_Along_PointsTun(segid, g, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Red, Offset, vali, valj, MyI.RoundF + 1, MyI.UnitS, False, True, 2, True)
L0:

        End Sub
        ''' <summary>
        ''' Returns in xp and yp a vector of length doff perpendicular to the line through (x1,y1)
        ''' and (x2,y2), expressed relative to (xo,yo). With sign = +1 the vector points left of the
        ''' travel direction from point 1 to point 2. The caller's sign variable is overwritten, and
        ''' angle is not assigned here.
        ''' </summary>
        Public Sub GetOffsetPoint(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double,
                              ByRef xo As Double, ByRef yo As Double, ByRef doff As Double,
                              ByRef xp As Double, ByRef yp As Double,
                              ByRef angle As Double, ByRef sign As Double)

            ' if (x2=x1) then (slope = infinity) then yp = yo, xp = xo +- doff else ' general case:
            If Math.Abs(x2 - x1) < 0.00000001 Then
                ' In the vertical case, Atan2(dy, 0) carries the sign of dy. Going up gives xp =
                ' -doff, to the left. Coincident points give Sign 0, which produces a zero vector.
                sign = sign * Math.Sign(Math.Atan2(y2 - y1, 0))
                xp = -sign * doff
                yp = 0
            ElseIf Math.Abs(y2 - y1) < 0.00000001 Then
                ' In the horizontal case, travelling right gives yp = +doff, which is up in world
                ' axes. Travelling left gives -doff.
                sign = sign * Math.Sign(x2 - x1)
                xp = 0
                yp = sign * doff
            Else
                ' Atan2 is positive exactly when dy > 0, so this flips the root choice for
                ' downward segments and keeps the normal on the left side.
                sign = sign * Math.Sign(Math.Atan2(y2 - y1, x2 - x1))
                Dim bSlope As Double = (y2 - y1) / (x2 - x1) 'the coefficient for the line going through the point
                Dim bnormal As Double = -1 / bSlope 'the coefficient for the normal to the line going through the point
                ' Intercept of the normal line y = -x/m + c through (xo,yo). Solving for c gives c
                ' = yo + xo/m.
                Dim cIntercept As Double = yo + xo / bSlope
                Dim A, B, C, delta As Double
                'To get point at doff's distance from xo, yo, solve for a quadratic equation:
                A = 1 + bnormal ^ 2
                B = 2 * (cIntercept - yo) * bnormal - 2 * xo
                C = xo ^ 2 + (cIntercept - yo) ^ 2 - doff ^ 2
                delta = B ^ 2 - 4 * A * C
                ' Continuing the example, sign = +1 gives xp = 0 and yp = 2. After the point (1,1)
                ' is subtracted, the offset is (-1,1), which is left of the direction (1,1).
                xp = (-B - sign * Math.Sqrt(delta)) / (2 * A)
                yp = bnormal * xp + cIntercept
                xp = xp - xo
                yp = yp - yo
            End If
        End Sub
        ''' <summary>
        ''' Same band drawing as Draw_StressRatioOnTunnel, but coloured and labelled from the shear
        ''' ratio StressCheckV.
        ''' </summary>
        Sub Draw_StressRatioOnTunnelShear(ByRef segid As Integer, ByRef g As Graphics, ByVal MyN As Integer, ByVal MyG As MODgraphs.GraphSetting, ByVal Xo As Double, Yo As Double, ByRef MyFont As Font, ByRef P3 As Project3D_Deep)

            Dim i As Integer, j As Integer, myY As Integer, myX As Integer
            Dim b As New SolidBrush(Color.Black) ' Text brush
            Dim c As New SolidBrush(Color.Black) ' Line brush
            Dim SCLx As Double = MyG.ScaleX
            Dim SCLy As Double = MyG.ScaleY
            Dim SB As New SolidBrush(Color.Blue) 'New initialization

            Dim DrawVal As Double
            Dim Type As Integer = 1 ' Leave it !!!!
            Dim triangleUpperRight As GraphicsPath
            Dim myPointsX(3), myPointsY(3) As Double
            Dim myDeltaX, R, myDistance As Double
            Dim myOffsetX(), myOffsetY(), myOffsetAngle(), iSign As Double

            ' As in the bending version, nothing is drawn unless ReverseY is true.
            If MyG.ReverseY Then
                triangleUpperRight = New GraphicsPath

                myX = CInt(Xo + (TunnelResults(segid).x(0) - MyG.Xmin) * SCLx)

                myDeltaX = P3.GeneralInfo.ConvDX

                ReDim myOffsetX(TunnelResults(segid).x.GetUpperBound(0))
                ReDim myOffsetY(TunnelResults(segid).x.GetUpperBound(0))
                ReDim myOffsetAngle(TunnelResults(segid).x.GetUpperBound(0))

                For j = 0 To TunnelResults(segid).x.GetUpperBound(0)

                    If j = 0 Then
                        'myOffsetPoint
                        Dim xz1, xz2, yz1, yz2 As Double
                        Dim xz, yz As Double
                        xz1 = TunnelResults(segid).x(j)
                        xz2 = TunnelResults(segid).x(j + 1)
                        yz1 = TunnelResults(segid).y(j)
                        yz2 = TunnelResults(segid).y(j + 1)
                        xz = (xz1 + xz2) / 2
                        yz = (yz1 + yz2) / 2

                        Dim sign As Double = 1 '+-1 -1 inward +1 outward sign

                        GetOffsetPoint(xz1, yz1, xz2, yz2, xz, yz, P3.Linings(TunnelResults(segid).sectionId).heq, myOffsetX(j), myOffsetY(j), myOffsetAngle(j), sign)

                    ElseIf j = TunnelResults(segid).x.GetUpperBound(0) Then
                        'myOffsetPoint
                        Dim xz1, xz2, yz1, yz2 As Double
                        Dim xz, yz As Double
                        xz1 = TunnelResults(segid).x(j - 1)
                        xz2 = TunnelResults(segid).x(j)
                        yz1 = TunnelResults(segid).y(j - 1)
                        yz2 = TunnelResults(segid).y(j)
                        xz = (xz1 + xz2) / 2
                        yz = (yz1 + yz2) / 2

                        Dim sign As Double = 1 '+-1 -1 inward +1 outward sign

                        GetOffsetPoint(xz1, yz1, xz2, yz2, xz, yz, P3.Linings(TunnelResults(segid).sectionId).heq, myOffsetX(j), myOffsetY(j), myOffsetAngle(j), sign)
                    Else
                        'myOffsetPoint
                        Dim xz1, xz2, yz1, yz2 As Double
                        Dim xz, yz As Double
                        xz1 = TunnelResults(segid).x(j - 1)
                        xz2 = TunnelResults(segid).x(j + 1)
                        yz1 = TunnelResults(segid).y(j - 1)
                        yz2 = TunnelResults(segid).y(j + 1)
                        xz = (xz1 + xz2) / 2
                        yz = (yz1 + yz2) / 2

                        Dim sign As Double = 1 '+-1 -1 inward +1 outward sign

                        GetOffsetPoint(xz1, yz1, xz2, yz2, xz, yz, P3.Linings(TunnelResults(segid).sectionId).heq, myOffsetX(j), myOffsetY(j), myOffsetAngle(j), sign)
                    End If

                Next

                For j = 0 To TunnelResults(segid).x.GetUpperBound(0) - 1

                    Dim angle As Double

                    angle = Mod_Math.FindAnglefromX(TunnelResults(segid).x(j + 1), TunnelResults(segid).y(j + 1), TunnelResults(segid).x(j), TunnelResults(segid).y(j)) 'angle_offset


                    ' GEOMETRY INPUT
                    myPointsX(0) = TunnelResults(segid).x(j)
                    myPointsX(1) = TunnelResults(segid).x(j) + myOffsetX(j)
                    myPointsX(2) = TunnelResults(segid).x(j + 1) + myOffsetX(j)
                    myPointsX(3) = TunnelResults(segid).x(j + 1)

                    myPointsY(0) = TunnelResults(segid).y(j)
                    myPointsY(1) = TunnelResults(segid).y(j) + myOffsetY(j)
                    myPointsY(2) = TunnelResults(segid).y(j + 1) + myOffsetY(j)
                    myPointsY(3) = TunnelResults(segid).y(j + 1)

                    ' ELEMENT GEOMETRY AND LOAD
                    Try
                        ' The shear ratio is rounded to one decimal before colour lookup. A
                        ' failure paints that segment red.
                        R = Math.Round(TunnelResults(segid).StressCheckV(j, MyN), 1)
                        SB.Color = interpolatedColor(R)
                    Catch ex As Exception
                        SB.Color = Color.Red
                    End Try

                    DrawFillPath(g, myPointsX, myPointsY, MyG, Xo, Yo, SB)
                Next

                If MOD_DrawDeepEX2D.Show_MinMax Then
                    Dim MyY1 As Double = TunnelResults(segid).y(0)
                    Dim Myx1 As Double

                    DrawVal = 0
                    For j = 0 To TunnelResults(segid).y.GetUpperBound(0)
                        If TunnelResults(segid).StressCheckV(j, MyN) > DrawVal Then
                            MyY1 = TunnelResults(segid).y(j)
                            Myx1 = TunnelResults(segid).x(j) + P3.Linings(TunnelResults(segid).sectionId).heq / 2
                            DrawVal = TunnelResults(segid).StressCheckV(j, MyN)
                        End If
                    Next
                    myY = CInt(Yo + (MyG.Ymax - MyY1) * SCLy - 5)
                    myX = CInt(Xo + (Myx1 - MyG.Xmin) * SCLx + 5)
                    g.DrawString(Math.Round(DrawVal, 3), MyFont, b, myX, myY)
                End If

            End If
        End Sub

        ''' <summary>
        ''' Draws a filled load diagram along the lining. Each node is pushed off the lining by
        ''' Offset world units plus its value times SCLDraw pixels, in a direction chosen by
        ''' fixAngle. VALI and VALJ are the start and end values at each node, so a jump appears as
        ''' a step at that node.
        ''' </summary>
        Sub Draw_Along_Points(ByRef segid As Integer, ByRef g As Graphics, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, ByVal iR As Integer, ByVal MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByRef Show_MinMaxB As Boolean, ByRef fixAngle As Integer)

            Dim myFont As New Font("Arial", 8, FontStyle.Regular)
            Dim b As New SolidBrush(Color.Black) ' Text brush
            Dim c As New SolidBrush(Color.Black) ' Line brush
            Dim SCLx As Double = MyG.ScaleX
            Dim SCLy As Double = MyG.ScaleY

            Dim x As Double()
            ' The node arrays are used directly, and they must have at least VALI.GetUpperBound(0)
            ' + 1 points.
            x = TunnelResults(segid).x
            Dim y As Double()
            y = TunnelResults(segid).y

            Dim myPath As New GraphicsPath
            Dim myX, myY, maxI, i, iX, iY, MyY1, MyX1 As Integer
            Dim myAngle As Double
            Try
                maxI = VALI.GetUpperBound(0)

                ' After the +π/2 added below, fixAngle 0 gives angle 0, so positive values extend
                ' to the left on screen. fixAngle 1 gives π/2, so positive values extend down the
                ' screen. fixAngle 2 uses the segment normal. Any other value leaves angle π/2.
                If fixAngle = 0 Then
                    myAngle = -Math.PI / 2 ' radians
                ElseIf fixAngle = 1 Then
                    myAngle = 0
                ElseIf fixAngle = 2 Then
                    myAngle = Mod_Math.FindAnglefromX(x(1), y(1), x(0), y(0))
                End If
                myAngle = myAngle + Math.PI / 2

                i = 0

                ' Baseline start at node 0, displaced only by Offset, where the polygon begins.
                iY = CInt(Yo + (MyG.Ymax - y(i)) * SCLy + Offset * Math.Sin(myAngle) * SCLy)
                iX = CInt(Xo + (x(i) - MyG.Xmin) * SCLx - Offset * Math.Cos(myAngle) * SCLx)

                For i = 0 To maxI
                    ' With fixAngle 2, each node takes the normal of its outgoing segment, and the
                    ' last node reuses the incoming one. This needs at least two nodes.
                    If fixAngle = 2 Then
                        If i < maxI Then
                            myAngle = Mod_Math.FindAnglefromX(x(i + 1), y(i + 1), x(i), y(i))
                        Else
                            myAngle = Mod_Math.FindAnglefromX(x(i), y(i), x(i - 1), y(i - 1))
                        End If
                        myAngle = myAngle + Math.PI / 2
                    End If

                    ' The screen y term is added while the x term is subtracted, because screen y
                    ' runs downward. A value of 10 with SCLDraw 2 at angle 0 therefore moves the
                    ' point 20 px left.
                    MyY1 = CInt(Yo + (MyG.Ymax - y(i)) * SCLy + VALI(i) * SCLDraw * Math.Sin(myAngle) + Offset * Math.Sin(myAngle) * SCLy)
                    MyX1 = CInt(Xo + (x(i) - MyG.Xmin) * SCLx - VALI(i) * SCLDraw * Math.Cos(myAngle) - Offset * Math.Cos(myAngle) * SCLx)

                    myPath.AddLine(iX, iY, MyX1, MyY1)
                    ' Second point at the same node, at the VALJ height. When VALI(i) and VALJ(i)
                    ' differ, the edge between the two points forms a vertical step in the
                    ' diagram.
                    myY = CInt(Yo + (MyG.Ymax - y(i)) * SCLy + VALJ(i) * SCLDraw * Math.Sin(myAngle) + Offset * Math.Sin(myAngle) * SCLy)
                    myX = CInt(Xo + (x(i) - MyG.Xmin) * SCLx - VALJ(i) * SCLDraw * Math.Cos(myAngle) - Offset * Math.Cos(myAngle) * SCLx)
                    myPath.AddLine(MyX1, MyY1, myX, myY)
                    ' The VALJ point becomes the start of the next edge, so the outline runs
                    ' continuously from node to node.
                    iX = myX
                    iY = myY
                Next
                i = maxI

                ' Baseline point at the last node. CloseFigure then returns to the node-0 baseline
                ' to complete the filled shape.
                iY = CInt(Yo + (MyG.Ymax - y(i)) * SCLy + Offset * Math.Sin(myAngle) * SCLy)
                iX = CInt(Xo + (x(i) - MyG.Xmin) * SCLx - Offset * Math.Cos(myAngle) * SCLx)

                myPath.AddLine(MyX1, MyY1, iX, iY)
                myPath.CloseFigure()


                ' The transparency level is floored at 25 before it is passed to ReturnColor.
                Dim vRgb2 As Integer = CInt(Math.Max(MOD_DrawDeepEX2D.ShowTransparentLevel, 25))
                b.Color = ReturnColor(MOD_DrawDeepEX2D.ShowTransparentModel, vRgb2, MyFillBrush.Color)
                ' Fill happens before stroke, so the outline sits on top. Any exception earlier in
                ' the Try skips both without reporting it.
                g.FillPath(b, myPath)
                g.DrawPath(MyPen, myPath)

            Catch ex As Exception

            End Try
            ' Runs even if drawing failed, using the same values and fixAngle.
            If Show_MinMaxB Then PlotValuesLocalMaximaMin(x, y, g, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, VALI, VALJ, iR, MyUnit, OptTypeValSwitch, fixAngle)
            myFont.Dispose()
            b.Dispose()
            c.Dispose()
            myPath.Dispose()

        End Sub

        ''' <summary>
        ''' Draws an outline only, as one separate stroked line per segment running from node i at
        ''' VALI(i) to node i+1 at VALJ(i+1). Interior segments bend their ends along the averaged
        ''' normals, so consecutive lines meet where the values agree. MyFillBrush is only passed on
        ''' to the min/max labels.
        ''' </summary>
        Sub Draw_Along_PointsTun2CAP(ByRef segid As Integer, ByRef g As Graphics, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, ByVal iR As Integer, ByVal MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByRef Show_MinMaxB As Boolean, ByRef fixAngle As Integer)
            Dim myFont As New Font("Arial", 8, FontStyle.Regular)
            Dim b As New SolidBrush(Color.Black) ' Text brush
            Dim c As New SolidBrush(Color.Black) ' Line brush
            Dim SCLx As Double = MyG.ScaleX
            Dim SCLy As Double = MyG.ScaleY

            Dim x As Double()
            x = TunnelResults(segid).x
            Dim y As Double()
            y = TunnelResults(segid).y


            Dim myX, myY, maxI, i, iX, iY As Integer
            Dim myAngle As Double
            Try
                maxI = VALI.GetUpperBound(0)

                ' Iterates over segments 0 to maxI-1. With fewer than two values, nothing is
                ' drawn.
                For i = 0 To maxI - 1
                    ' The Using block disposes each segment's path, including when Continue For
                    ' leaves the iteration early.
                    Using myPath As New GraphicsPath

                    ' The first and last segments use their own normal at both ends, so they stay
                    ' parallel to the lining.
                    If i = 0 Or i = maxI - 1 Then
                        myAngle = Mod_Math.FindAnglefromX(x(i + 1), y(i + 1), x(i), y(i))
                        myAngle = myAngle + Math.PI / 2

                        iY = CInt(Yo + (MyG.Ymax - y(i)) * SCLy + VALI(i) * SCLDraw * Math.Sin(myAngle) + Offset * Math.Sin(myAngle) * SCLy)
                        iX = CInt(Xo + (x(i) - MyG.Xmin) * SCLx - VALI(i) * SCLDraw * Math.Cos(myAngle) - Offset * Math.Cos(myAngle) * SCLx)
                        myY = CInt(Yo + (MyG.Ymax - y(i + 1)) * SCLy + VALJ(i + 1) * SCLDraw * Math.Sin(myAngle) + Offset * Math.Sin(myAngle) * SCLy)
                        myX = CInt(Xo + (x(i + 1) - MyG.Xmin) * SCLx - VALJ(i + 1) * SCLDraw * Math.Cos(myAngle) - Offset * Math.Cos(myAngle) * SCLx)

                        myPath.AddLine(iX, iY, myX, myY)

                        myPath.CloseFigure()
                        g.DrawPath(MyPen, myPath)
                    Else
                        ' Calculate angle from previous and next points
                        Dim MyAngleNext As Double
                        MyAngleNext = Mod_Math.FindAnglefromX(x(i + 1), y(i + 1), x(i), y(i))
                        Dim MyAnglePrev As Double
                        MyAnglePrev = Mod_Math.FindAnglefromX(x(i), y(i), x(i - 1), y(i - 1))
                        ' The start point of an interior segment takes the mean of the incoming
                        ' and outgoing segment angles. That is the same angle the previous segment
                        ' used for its end point, so the two lines join.
                        myAngle = (MyAnglePrev + MyAngleNext) / 2

                        'CHECK FOR VERTICAL SURCHARGE JUMPS

                        If Math.Abs(MyAngleNext - MyAnglePrev) > 1.413716694115407 Then
                            ' If the direction changes by more than 1.4137 rad at the start node,
                            ' the averaged normal is dropped and the segment is drawn parallel to
                            ' itself.
                            myAngle = Mod_Math.FindAnglefromX(x(i + 1), y(i + 1), x(i), y(i))
                            myAngle = myAngle + Math.PI / 2

                            iY = CInt(Yo + (MyG.Ymax - y(i)) * SCLy + VALI(i) * SCLDraw * Math.Sin(myAngle) + Offset * Math.Sin(myAngle) * SCLy)
                            iX = CInt(Xo + (x(i) - MyG.Xmin) * SCLx - VALI(i) * SCLDraw * Math.Cos(myAngle) - Offset * Math.Cos(myAngle) * SCLx)
                            myY = CInt(Yo + (MyG.Ymax - y(i + 1)) * SCLy + VALJ(i + 1) * SCLDraw * Math.Sin(myAngle) + Offset * Math.Sin(myAngle) * SCLy)
                            myX = CInt(Xo + (x(i + 1) - MyG.Xmin) * SCLx - VALJ(i + 1) * SCLDraw * Math.Cos(myAngle) - Offset * Math.Cos(myAngle) * SCLx)

                            myPath.AddLine(iX, iY, myX, myY)


                            myPath.CloseFigure()
                            g.DrawPath(MyPen, myPath)
                            Continue For
                        ElseIf Math.Abs(MyAngleNext - Mod_Math.FindAnglefromX(x(i + 2), y(i + 2), x(i + 1), y(i + 1))) > 1.413716694115407 Then
                            myAngle = Mod_Math.FindAnglefromX(x(i + 1), y(i + 1), x(i), y(i))
                            myAngle = myAngle + Math.PI / 2

                            iY = CInt(Yo + (MyG.Ymax - y(i)) * SCLy + VALI(i) * SCLDraw * Math.Sin(myAngle) + Offset * Math.Sin(myAngle) * SCLy)
                            iX = CInt(Xo + (x(i) - MyG.Xmin) * SCLx - VALI(i) * SCLDraw * Math.Cos(myAngle) - Offset * Math.Cos(myAngle) * SCLx)
                            myY = CInt(Yo + (MyG.Ymax - y(i + 1)) * SCLy + VALJ(i + 1) * SCLDraw * Math.Sin(myAngle) + Offset * Math.Sin(myAngle) * SCLy)
                            myX = CInt(Xo + (x(i + 1) - MyG.Xmin) * SCLx - VALJ(i + 1) * SCLDraw * Math.Cos(myAngle) - Offset * Math.Cos(myAngle) * SCLx)

                            myPath.AddLine(iX, iY, myX, myY)

                            myPath.CloseFigure()
                            g.DrawPath(MyPen, myPath)
                            Continue For
                        End If


                        ' get the local perpendicular to the line

                        myAngle = myAngle + Math.PI / 2
                        Dim MyAngleNext2 As Double
                        ' The end point uses the average of this segment's angle and the next
                        ' segment's angle, so it matches the start angle of segment i+1.
                        MyAngleNext2 = (Mod_Math.FindAnglefromX(x(i + 2), y(i + 2), x(i + 1), y(i + 1)) + MyAngleNext) / 2
                        MyAngleNext2 = MyAngleNext2 + Math.PI / 2

                        ' The start point is placed with myAngle and the end point with
                        ' MyAngleNext2, which lets the line tilt to follow the curving lining.
                        iY = CInt(Yo + (MyG.Ymax - y(i)) * SCLy + VALI(i) * SCLDraw * Math.Sin(myAngle) + Offset * Math.Sin(myAngle) * SCLy)
                        iX = CInt(Xo + (x(i) - MyG.Xmin) * SCLx - VALI(i) * SCLDraw * Math.Cos(myAngle) - Offset * Math.Cos(myAngle) * SCLx)
                        myY = CInt(Yo + (MyG.Ymax - y(i + 1)) * SCLy + VALJ(i + 1) * SCLDraw * Math.Sin(MyAngleNext2) + Offset * Math.Sin(MyAngleNext2) * SCLy)
                        myX = CInt(Xo + (x(i + 1) - MyG.Xmin) * SCLx - VALJ(i + 1) * SCLDraw * Math.Cos(MyAngleNext2) - Offset * Math.Cos(MyAngleNext2) * SCLx)

                        myPath.AddLine(iX, iY, myX, myY)


                        myPath.CloseFigure()
                        g.DrawPath(MyPen, myPath)
                    End If
                    End Using

                Next
            Catch ex As Exception
            End Try
            ' The min/max labels are drawn afterwards, regardless of whether the loop completed.
            If Show_MinMaxB Then PlotValuesLocalMaximaMin(x, y, g, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, VALI, VALJ, iR, MyUnit, OptTypeValSwitch, fixAngle)
            myFont.Dispose()
            b.Dispose()
            c.Dispose()

        End Sub

    End Class

End Module
End Namespace
