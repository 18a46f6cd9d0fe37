' Draws analysis results for one wall onto a Graphics surface: shear and moment envelopes, a
' stage's moment diagram with capacity lines and utilisation shading, and deflection curves. Each
' routine maps an elevation to a pixel row as Yo + (Ymax - EL) * ScaleY and places the wall
' baseline at Xo + (x - Xmin) * ScaleX, or at the custom X location when MyGS asks for one. Result
' values are then offset sideways from the baseline by value / MyWW.S * SCLDraw. Most plotting is
' handed to Draw_NewSinglePointGraph with a single-column array and the elevation array. Both
' global-envelope routines switch off UseLine on a shared DrawResultsSettings entry and restore it
' afterwards, so other drawings keep their line setting.
Imports DEEPEX2014.MODgraphs

Namespace DEEPEX2014
Partial Module MOD_DrawWallResults
    Partial Public Class DrawWallResults

        ''' <summary>
        ''' Plots the global positive and then the global negative shear envelope as stepped curves.
        ''' Each node contributes two points at the same elevation, its I-end and J-end value, so
        ''' the shear jump at a node shows as a horizontal step. Any error is swallowed, and the
        ''' UseLine restore below still runs because it sits outside the Try.
        ''' </summary>
        Public Shared Sub Draw_ShearEnvelopeGlobal(ByRef g As Graphics, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef ShowMaxMinB As Boolean, ByRef DS As DesignSection)
            ' to draw the global max bms

            Dim myMinPen As System.Drawing.Pen = New System.Drawing.Pen(Color.DarkBlue)
            myMinPen.Width = 2

            Dim J6 As Integer
            Dim I6 As Integer  ' to create the arrays

            Dim brush As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(Color.Black) ' *** fonts 01-03-2012

            Dim brushMaxMin As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(Color.Black)

            Dim ScaleDX As Double
            Dim ScaleDY As Double
            Dim mandD As String
            Dim ShowLINE As Boolean
            Dim MyCF

            Dim MyLoc As Integer = 1

            Dim J8 As Integer

            Try
                ' Remember the shared setting before turning the connecting line off, so the last
                ' statement can put it back.
                ShowLINE = DrawResultsSettings(9).UseLine
                DrawResultsSettings(9).UseLine = False

                ScaleDX = MyG.ScaleX
                ScaleDY = MyG.ScaleY


                ' Two rows per node: with M upper bound 3 (4 nodes), J6 = 7 and the arrays hold
                ' rows 0..7.
                J6 = (MyWW.RES.M.GetUpperBound(0) * 2) + 1 ' to create the arrays

                Dim MyY(J6, 0) As Double
                Dim MyEL(J6) As Double

                mandD = DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL

                Dim UseSPs As Boolean = False
                If DS.UseSprings = True Then UseSPs = True

                ' Node I6 fills rows 2*I6 and 2*I6+1, both at elevation EL(I6). For example, node
                ' 2 goes to rows 4 and 5.
                For I6 = 0 To MyWW.RES.VJenvGlobalP.GetUpperBound(0)

                    J8 = I6 * 2
                    MyY(J8, 0) = MyWW.RES.VIenvGlobalP(I6)
                    MyY(J8 + 1, 0) = MyWW.RES.VJenvGlobalP(I6)

                    MyEL(J8) = MyWW.RES.EL(I6)
                    MyEL(J8 + 1) = MyWW.RES.EL(I6)
                Next

                Draw_NewSinglePointGraph(g, 0, MyY, MyEL, MyWW.S, MyG, DrawResultsSettings(9), SCLDraw, MyWW.RES.x, Xo, Yo, ShowMaxMinB, mandD, 1, DrawResultsSettings(9).MyFillBrush, False, MyGS, MyLoc, MyWW.RES.VultL, MyWW.RES.VultR, MyFont, UseSPs)


                ' The same MyY buffer is overwritten with the negative envelope. MyEL already
                ' holds the doubled elevations and is reused unchanged.
                For I6 = 0 To MyWW.RES.VJenvGlobalN.GetUpperBound(0)

                    J8 = I6 * 2
                    MyY(J8, 0) = MyWW.RES.VIenvGlobalN(I6)
                    MyY(J8 + 1, 0) = MyWW.RES.VJenvGlobalN(I6)

                Next

                Draw_NewSinglePointGraph(g, 0, MyY, MyEL, MyWW.S, MyG, DrawResultsSettings(9), SCLDraw, MyWW.RES.x, Xo, Yo, ShowMaxMinB, mandD, 1, DrawResultsSettings(9).MyFillBrush, False, MyGS, MyLoc, MyWW.RES.VultL, MyWW.RES.VultR, MyFont, UseSPs)

            Catch

            End Try

            DrawResultsSettings(9).UseLine = ShowLINE
        End Sub
        ''' <summary>
        ''' Draws the moment diagram for stage MyN, but only when the graph's Y axis is reversed;
        ''' otherwise nothing is drawn. The optional parts run in this order: utilisation shading,
        ''' the moment curve, then the red left/right capacity lines with their minimum labels. The
        ''' capacity part is skipped entirely when Show_CapacityM is off.
        ''' </summary>
        Public Shared Sub Draw_Moment(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef ShowStressC As Boolean, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef ST As Stage, ByRef MyI As ProjectInformation)
            Dim I As Integer
            Dim MinPen As Pen = New Pen(Color.Black, 2)
            Dim I2 As Integer
            Dim I3 As Integer
            Dim I4 As Integer
            Dim I5 As Integer
            Dim I6 As Integer
            Dim I7 As Integer
            Dim I8 As Integer
            Dim Xstart As Integer
            Dim Ystart As Integer
            Dim X2 As Integer
            Dim X3 As Integer
            Dim X4 As Integer
            Dim X5 As Integer
            Dim Y3 As Integer
            Dim Y4 As Integer
            Dim Y5 As Integer
            Dim tempMax As Double
            Dim tempMin As Double


            Dim brush As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Black) ' *** fonts 01-03-2012
            Dim brushMaxMin As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim IP As Integer
            Dim ISTART As Integer

            Dim MID As String
            Dim MyLoc As Integer = 1

            Dim ScaleDX As Double
            Dim ScaleDY As Double
            ScaleDX = MyG.ScaleX
            ScaleDY = MyG.ScaleY
            Dim MID1 As String
            Dim capbrush As New SolidBrush(Color.Blue)

            Dim Br As Brush

            Dim LTOP As Integer
            Dim L As Integer
            Dim R As Integer

            If MyG.ReverseY = True Then

                Dim MyPath As Drawing2D.GraphicsPath
                Dim MyMinShearLoc As Integer
                Dim MyMaxShearLoc As Integer
                Dim MyMinp As Double
                Dim MyMaxp As Double

                ' ********************* Moments
                If Show_MinMax = True Then
                    ' Both extremes start at zero, so MyMaxp only moves for positive moments and
                    ' MyMinp only for negative ones. If every moment is negative, the max location
                    ' stays at node 0.
                    MyMaxp = 0
                    MyMinp = 0
                    MyMinShearLoc = 0
                    MyMaxShearLoc = 0
                    For I = 0 To MyWW.RES.M.GetUpperBound(0)
                        If MyWW.RES.M(I, MyN) > MyMaxp Then
                            MyMaxp = MyWW.RES.M(I, MyN)
                            MyMaxShearLoc = I
                        End If
                        If MyWW.RES.M(I, MyN) < MyMinp Then
                            MyMinp = MyWW.RES.M(I, MyN)
                            MyMinShearLoc = I
                        End If
                    Next
                End If

                MyPath = New Drawing2D.GraphicsPath
                ' Shades each segment by utilisation: |M| divided by MultR when M <= 0, otherwise
                ' by MultL. The ratio is mapped to a colour by interpolatedColor. For example, M =
                ' -120 and MultR = 400 give a ratio of 0.3.
                If ShowStressC = True Then
                    X3 = Xo + ((MyWW.RES.x - MyG.Xmin) * ScaleDX)
                    Xstart = X3
                    X2 = Xstart
                    X3 = X2
                    X4 = X2 + (MyWW.RES.W * ScaleDX)
                    Y3 = Yo + ((MyG.Ymax - MyWW.RES.EL(0)) * ScaleDY)
                    ' The bar is as wide as the wall in pixels, but never narrower than 1 pixel.
                    IP = Math.Max(1, ((MyWW.RES.W * ScaleDX)))
                    For I = 1 To MyWW.Nd
                        Y4 = Yo + ((MyG.Ymax - MyWW.RES.EL(I)) * ScaleDY)
                        ' Nodes flagged in DoNotUseBaseWall for this stage are not painted. Y3
                        ' still advances, so the next bar starts at the skipped node's elevation.
                        If MyWW.RES.DoNotUseBaseWall(I, MyN) = True Then
                        Else

                            Try
                                If MyWW.RES.M(I, MyN) <= 0 Then
                                    tempMin = Math.Abs(MyWW.RES.M(I, MyN) / MyWW.RES.MultR(I, MyN))
                                Else
                                    tempMin = Math.Abs(MyWW.RES.M(I, MyN) / MyWW.RES.MultL(I, MyN))
                                End If
                                capbrush.Color = interpolatedColor(tempMin)
                            Catch ex As Exception
                                ' If the ratio or colour lookup throws, the segment is painted
                                ' red.
                                capbrush.Color = System.Drawing.Color.Red
                            End Try

                            ' The height is at least 3 pixels so very short segments stay visible.
                            g.FillRectangle(capbrush, X3, Y3, IP, Math.Max(Y4 - Y3, 3))

                        End If
                        Y3 = Y4
                    Next
                End If


                MID = MyI.UnitM & "/" & MyI.UnitL

                Dim MyVector(MyWW.RES.M.GetUpperBound(0), 0) As Double

                For I2 = 0 To MyWW.RES.M.GetUpperBound(0)
                    ' Moments are negated before plotting, and MultL/MultR are passed along for
                    ' the graph routine's own use.
                    MyVector(I2, 0) = -MyWW.RES.M(I2, MyN)
                Next

                Draw_NewSinglePointGraph(g, 0, MyVector, MyWW.RES.EL, MyWW.S, MyG, DrawResultsSettings(8), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MID, DrawResultsSettings(8).CustomType, DrawResultsSettings(8).MyFillBrush, False, MyGS, MyLoc, MyWW.RES.MultL, MyWW.RES.MultR, MyFont)


                Y4 = Yo + ((MyG.Ymax - MyWW.RES.Top) * ScaleDY)
                X5 = Xo + ((MyWW.RES.x - MyG.Xmin) * ScaleDX)
                Y5 = Yo + ((MyG.Ymax - MyWW.RES.L) * ScaleDY)

                If Show_CapacityM = False Then GoTo CONTINUEDraw_Moment

                ' ********************* Moments capacity
                If Show_MinMax = True Then
                    ' These searches look for the smallest capacities, not the largest. MyMaxp
                    ' collects the least MultR and MyMinp the least MultL, each starting from 1e9
                    ' so the first real value wins.
                    MyMinp = 1000000000
                    MyMaxp = 1000000000
                    MyMinShearLoc = 0
                    MyMaxShearLoc = 0
                    For I = 0 To MyWW.Nd
                        If MyWW.RES.MultR(I, MyN) < MyMaxp Then
                            MyMaxp = MyWW.RES.MultR(I, MyN)
                            MyMaxShearLoc = I
                        End If
                        If MyWW.RES.MultL(I, MyN) < MyMinp Then
                            MyMinp = MyWW.RES.MultL(I, MyN)
                            MyMinShearLoc = I
                        End If
                    Next
                End If

                MinPen.Color = Color.Red

                X2 = Xo + ((MyWW.RES.x - MyG.Xmin) * ScaleDX)
                If MyGS.CustomLocateZeroX = True Then X2 = MyGS.CustomLocation.X
                Xstart = X2
                ISTART = 0
                Try
                    ' ISTART is the first node whose elevation is at or below the wall top. If
                    ' none is found, or the lookup throws, drawing starts at node 0.
                    For I2 = 0 To MyWW.RES.DoNotUseBaseWall.GetUpperBound(0)
                        If MyWW.RES.EL(I2) <= MyWW.RES.Top Then
                            ISTART = I2
                            Exit For
                        End If
                    Next
                Catch ex As Exception

                End Try
                Y3 = Yo + ((MyG.Ymax - MyWW.RES.EL(ISTART)) * ScaleDY)

                X3 = Xstart - ((MyWW.RES.MultL(ISTART, MyN) / MyWW.S) * SCLDraw)
                X5 = Xstart + ((MyWW.RES.MultR(ISTART, MyN) / MyWW.S) * SCLDraw)

                Try
                    For I2 = ISTART To MyWW.RES.M.GetUpperBound(0)
                        Y4 = Yo + ((MyG.Ymax - MyWW.RES.EL(I2)) * ScaleDY)
                        ' At a skipped node, X2 and X4 keep their previous values, so the next
                        ' drawn segment starts from the last drawn capacity at the skipped node's
                        ' height.
                        If MyWW.RES.DoNotUseBaseWall(I2, MyN) = True Then
                        Else

                            X2 = Xstart - ((MyWW.RES.MultL(I2, MyN) / MyWW.S) * SCLDraw)
                            X4 = Xstart + ((MyWW.RES.MultR(I2, MyN) / MyWW.S) * SCLDraw)
                            g.DrawLine(MinPen, X3, Y3, X2, Y4)
                            g.DrawLine(MinPen, X5, Y3, X4, Y4)

                        End If
                        Y3 = Y4
                        X3 = X2
                        X5 = X4
                    Next
                Catch

                End Try

                If Show_MinMax = True Then
                    X4 = Xo + ((MyWW.RES.x - MyG.Xmin) * ScaleDX)
                    If MyGS.CustomLocateZeroX = True Then X4 = MyGS.CustomLocation.X

                    MID = MyI.UnitM & "/" & MyI.UnitL
                    brush.Color = Color.Red

                    ' The least right capacity is labelled 10 pixels right of its line, rounded to
                    ' one decimal per MyWW.S.
                    If MyMaxp > 0 Then
                        ' label points
                        Y4 = Yo + ((MyG.Ymax - MyWW.RES.EL(MyMaxShearLoc)) * ScaleDY)
                        ' At node 0 the label is raised 5 pixels.
                        If MyMaxShearLoc = 0 Then Y4 += -5
                        X5 = X4 - (-MyMaxp / MyWW.S * SCLDraw)

                        g.DrawString(Math.Round((MyMaxp / MyWW.S), 1) & " " & MID, MyFont, brush, X5 + 10, Y4 - 7)

                    End If
                    If MyMinp > 0 Then
                        ' label points
                        Y4 = Yo + ((MyG.Ymax - MyWW.RES.EL(MyMinShearLoc)) * ScaleDY)

                        If MyMinShearLoc = 0 Then Y4 += -5
                        Dim myNo As String = Math.Round((MyMinp / MyWW.S), 1) & " " & MID

                        ' The text is measured so the label's right edge sits 5 pixels left of the
                        ' left capacity line.
                        Dim ssNo As SizeF = g.MeasureString(myNo, MyFont, 100)
                        Dim sNo As SizeF = ssNo.ToSize
                        Dim AC As SizeF = sNo

                        X5 = X4 - (MyMinp / MyWW.S * SCLDraw) - AC.Width - 5


                        g.DrawString(myNo, MyFont, brush, X5, Y4 - 7)
                    End If
                End If

CONTINUEDraw_Moment:

            End If
        End Sub
        ''' <summary>
        ''' Builds two closed outlines for the stage envelopes MenvN and MenvP, then either fills
        ''' them or outlines them. Each outline runs from the baseline at the wall top through every
        ''' node at X5 - Menv / S * SCLDraw, returns horizontally to the baseline at the last node,
        ''' and closes back to the top. The extreme values MmaxN and MmaxP are then labelled at
        ''' their stored node indices. Any failure stops the drawing silently, and all pens, brushes
        ''' and paths are disposed afterwards.
        ''' </summary>
        Public Shared Sub Draw_MomentEnvelope(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByVal doFILL As Boolean, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)
            Dim I As Integer
            Dim MyPenM As Pen = New Pen(System.Drawing.Color.DarkGreen)
            Dim MyPenMB As Pen = New Pen(System.Drawing.Color.Black)
            MyPenM.Width = 2
            Dim I2 As Integer
            Dim I3 As Integer
            Dim I4 As Integer
            Dim I5 As Integer
            Dim I6 As Integer
            Dim I7 As Integer
            Dim Xstart As Integer
            Dim Ystart As Integer
            Dim X3 As Integer
            Dim Y3 As Integer
            Dim X4 As Integer
            Dim Y4 As Integer
            Dim X5 As Integer
            Dim Y5 As Integer
            Dim Y6 As Integer
            Dim brushU As SolidBrush = New System.Drawing.SolidBrush(System.Drawing.Color.LightGreen)  ' *** fonts 01-03-2012 Dim
            ' Filling uses a translucent green with alpha 120, so the two overlapping envelopes
            ' stay visible through each other.
            Dim brushU2 As SolidBrush = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(120, 120, 255, 120))  ' *** fonts 01-03-2012 Dim
            Dim brushMaxMin As SolidBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Black)  ' *** fonts 01-03-2012

            Dim ScaleDX As Double
            Dim ScaleDY As Double
            ScaleDX = MyG.ScaleX
            ScaleDY = MyG.ScaleY
            Dim MyPathM As New Drawing2D.GraphicsPath
            Dim MyPathMB As New Drawing2D.GraphicsPath

            Dim myS As String
            Dim Sx2 As SizeF
            Try
                Y5 = Yo + ((MyG.Ymax - MyWW.RES.Top) * ScaleDY)
                If (MyGS.CustomLocateZeroX = False) Then
                    X5 = Xo + ((MyWW.RES.x - MyG.Xmin) * ScaleDX)
                Else
                    X5 = MyGS.CustomLocation.X
                End If
                Y6 = Yo + ((MyG.Ymax - MyWW.RES.L) * ScaleDY)

                X3 = X5
                Y3 = Y5

                For I = 0 To MyWW.Nd
                    Y4 = Yo + ((MyG.Ymax - MyWW.RES.EL(I)) * ScaleDY)

                    X4 = X5 - (MyWW.RES.MenvN(I) / MyWW.S * SCLDraw)
                    MyPathM.AddLine(X3, Y3, X4, Y4)
                    X3 = X4
                    Y3 = Y4
                Next
                MyPathM.AddLine(X3, Y3, X5, Y3)
                MyPathM.CloseFigure()

                Y5 = Yo + ((MyG.Ymax - MyWW.RES.Top) * ScaleDY)
                Y6 = Yo + ((MyG.Ymax - MyWW.RES.L) * ScaleDY)

                X3 = X5
                Y3 = Y5

                For I = 0 To MyWW.Nd
                    Y4 = Yo + ((MyG.Ymax - MyWW.RES.EL(I)) * ScaleDY)
                    X4 = X5 - (MyWW.RES.MenvP(I) / MyWW.S * SCLDraw)
                    MyPathMB.AddLine(X3, Y3, X4, Y4)
                    X3 = X4
                    Y3 = Y4
                Next
                MyPathMB.AddLine(X3, Y3, X5, Y3)
                MyPathMB.CloseFigure()

                If doFILL = True Then

                    g.FillPath(brushU2, MyPathM)
                    g.FillPath(brushU2, MyPathMB)

                Else
                    g.DrawPath(MyPenM, MyPathM)
                    g.DrawPath(MyPenM, MyPathMB)
                End If

                myS = Math.Round((MyWW.RES.MmaxN / MyWW.S), 2)


                myS = myS & MyI.UnitM & "/" & MyI.UnitL

                Try
                    ' If measuring fails, a message box shows the error and Sx2 keeps a zero
                    ' width, so the label is placed without right alignment.
                    Sx2 = g.MeasureString(myS, MyFont)
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try

                Y4 = Yo + ((MyG.Ymax - MyWW.RES.EL(MyWW.RES.iMaxN)) * ScaleDY)
                ' The negative maximum label is right-aligned against its point by subtracting its
                ' text width. The positive maximum below is placed 5 pixels to the right of its
                ' point.
                X4 = X5 + (MyWW.RES.MmaxN / MyWW.S * SCLDraw) - Sx2.Width
                g.DrawString(myS, MyFont, brushMaxMin, X4, Y4)

                myS = Math.Round((MyWW.RES.MmaxP / MyWW.S), 2)
                myS = myS & MyI.UnitM & "/" & MyI.UnitL

                Y4 = Yo + ((MyG.Ymax - MyWW.RES.EL(MyWW.RES.iMaxP)) * ScaleDY)
                X4 = X5 + (MyWW.RES.MmaxP / MyWW.S * SCLDraw) + 5
                g.DrawString(myS, MyFont, brushMaxMin, X4, Y4)
            Catch ex As Exception

            End Try
            MyPenM.Dispose()
            MyPenMB.Dispose()
            brushU.Dispose()
            brushU2.Dispose()
            brushMaxMin.Dispose()
            MyPathM.Dispose()
            MyPathMB.Dispose()
        End Sub
        ''' <summary>
        ''' Plots the global positive and then the global negative moment envelopes. Values are
        ''' negated, both calls force min/max labelling on, and setting 8's UseLine is off during
        ''' drawing and restored afterwards.
        ''' </summary>
        Public Shared Sub Draw_MomentEnvelopeGlobal(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByVal MyG As GraphSetting, ByRef SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByVal doFILL As Boolean, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)
            Dim J7 As Integer

            Dim J9 As String

            Dim MyLoc As Integer = 1

            Dim ShowLINE As Boolean

            Try
                ShowLINE = DrawResultsSettings(8).UseLine
                DrawResultsSettings(8).UseLine = False
                J9 = MyI.UnitM & "/" & MyI.UnitL
                ' to draw Global Moments
                Dim MyYP(MyWW.RES.MenvPglobal.GetUpperBound(0), 0) As Double
                ' The buffer is sized from MenvPglobal but filled over M's range. If the ranges
                ' differ, the catch ends drawing and only the UseLine restore runs.
                For J7 = 0 To MyWW.RES.M.GetUpperBound(0)
                    MyYP(J7, 0) = -MyWW.RES.MenvPglobal(J7)
                Next

                Draw_NewSinglePointGraph(g, 0, MyYP, MyWW.RES.EL, MyWW.S, MyG, DrawResultsSettings(8), SCLDraw, MyWW.RES.x, Xo, Yo, True, J9, 1, DrawResultsSettings(8).MyFillBrush, False, MyGS, MyLoc, MyFont)

                For J7 = 0 To MyWW.RES.MenvNglobal.GetUpperBound(0)
                    MyYP(J7, 0) = -MyWW.RES.MenvNglobal(J7)
                Next

                Draw_NewSinglePointGraph(g, 0, MyYP, MyWW.RES.EL, MyWW.S, MyG, DrawResultsSettings(8), SCLDraw, MyWW.RES.x, Xo, Yo, True, J9, 1, DrawResultsSettings(8).MyFillBrush, False, MyGS, MyLoc, MyFont)
            Catch

            End Try
            DrawResultsSettings(8).UseLine = ShowLINE
        End Sub
        ''' <summary>
        ''' Plots the stage deflection curve, drawing dxSlave first when it exists and then dx. Both
        ''' use a value scale of 1 instead of MyWW.S. Any runtime error jumps straight to the end.
        ''' </summary>
        Public Shared Sub Draw_Deflections(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)
            On Error GoTo L0
            Dim myMinPen As System.Drawing.Pen = New System.Drawing.Pen(Color.DarkGray)
            myMinPen.Width = 3
            ' This switches the deflection line on and, unlike the envelope routines, leaves it on
            ' after the sub returns.
            DrawResultsSettings(10).UseLine = True
            Dim brush As SolidBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Black)  ' *** fonts 01-03-2012
            Dim brushC As SolidBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim ScaleDX As Double
            Dim ScaleDY As Double
            ScaleDX = MyG.ScaleX
            ScaleDY = MyG.ScaleY
            Dim MyG2 As MODgraphs.GraphSetting

            Dim MID As String
            Dim MyAccuracy As Integer = 2
            ' Labels use 2 decimals, or 4 when UnitSystem is 6. The accuracy is passed where the
            ' other calls pass MyLoc.
            If MyI.UnitSystem = 6 Then MyAccuracy = 4
            MID = MyI.UnitD

            If Not MyWW.dxSlave Is Nothing Then
                ' The dxSlave curve uses setting 10 for its style but takes setting 8's fill
                ' brush.
                Draw_NewSinglePointGraph(g, MyN, MyWW.dxSlave, MyWW.RES.EL, 1, MyG, DrawResultsSettings(10), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MID, 2, DrawResultsSettings(8).MyFillBrush, False, MyGS, MyAccuracy, MyFont)
            End If

            Draw_NewSinglePointGraph(g, MyN, MyWW.dx, MyWW.RES.EL, 1, MyG, DrawResultsSettings(10), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MID, 2, DrawResultsSettings(10).MyFillBrush, False, MyGS, MyAccuracy, MyFont)
L0:
        End Sub
    End Class
End Module
End Namespace
