' Draws a wall's analysis results for stage MyN onto a GDI+ Graphics surface. Each routine maps
' results to the screen with x = Xo + (x - Xmin)·ScaleX and y = Yo + (Ymax - EL)·ScaleY. The
' moment, combined and shear routines paint coloured bands, coloured by interpolatedColor, over
' the wall width for each segment between nodes. The other routines build single-column arrays
' from the results and pass them to Draw_NewSinglePointGraph, using the shared DrawResultsSettings
' styles and the shared Show_MinMax flag. Every routine except hoop force draws only when ReverseY
' is set.
Imports System.Drawing.Drawing2D
Imports System.Windows

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D

    Partial Public Class DrawDeepEX2D


        ''' <summary>
        ''' Paints one band per wall segment, coloured by the bending utilisation, the moment
        ''' divided by the capacity on the side it bends toward. It can also print the largest ratio
        ''' beside the bar at the elevation where it occurs.
        ''' </summary>
        Public Shared Sub Draw_MomentRatio(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As MOD_WallResults.WallResults, ByVal MyG As MODgraphs.GraphSetting, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFont As System.Drawing.Font, ByRef Winst As MOD_WallTemplate.WallInstance, ByRef WallSections() As MOD_Walls.Wall)

            'Draw Ratio of Moments*******************************************
            Dim pGSED As New Pen(Color.Black) : pGSED.Width = 2
            Dim I, x1, x2, xb1, xb2, yb1, yb2, DX, DY As Integer, Brush1 As New SolidBrush(Color.Black)
            Dim BrushF As New SolidBrush(Color.Black)
            Dim CurSTR, Ratio As Double
            Dim MyScaleX As Double = MyG.ScaleX
            Dim MyScaleY As Double = MyG.ScaleY
            Dim BrushG As New SolidBrush(Color.Blue)
            Dim ContinInd As Integer = 1
            ' If no ratio rises above zero, the peak label shows 0 and sits at Winst.Top.
            Dim MinMaxETop As Double = Winst.Top, MaxVal As Double = 0.0#

            ' When ReverseY is false, nothing is drawn and only the brushes are disposed.
            If MyG.ReverseY Then
                Dim myPath As New System.Drawing.Drawing2D.GraphicsPath

                ' The Double result is stored in an Integer, so screen positions round to whole
                ' pixels.
                x2 = Xo + (MyWW.RES.x - MyG.Xmin) * MyScaleX
                x1 = x2
                xb1 = x1
                xb2 = x1 + WallSections(Winst.MyWallIndex).W * MyScaleX
                yb1 = Yo + (MyG.Ymax - MyWW.RES.EL(0)) * MyScaleY
                ' The band is at least 1 pixel wide, so a very thin wall still shows.
                DX = Math.Max(WallSections(Winst.MyWallIndex).W * MyScaleX, 1.0#)
                For I = 1 To MyWW.Nd
                    yb2 = Yo + (MyG.Ymax - MyWW.RES.EL(I)) * MyScaleY
                    ' Bands are at least 3 pixels tall, and one extra pixel is added when filling,
                    ' so neighbouring bands overlap and leave no gaps.
                    DY = Math.Max(Math.Abs(yb1 - yb2), 3)
                    If Not MyWW.RES.DoNotUseBaseWall(I, MyN) Then
                        'COMPUTE MOMENT RATIO
                        Try
                            ' The sign picks the capacity: a zero or negative moment uses MultR
                            ' and a positive one uses MultL. For example, M = -120 with MultR =
                            ' 300 gives 0.4.
                            If MyWW.RES.M(I, MyN) <= 0.0# Then
                                CurSTR = Math.Abs(MyWW.RES.M(I, MyN) / MyWW.RES.MultR(I, MyN))
                            Else
                                CurSTR = Math.Abs(MyWW.RES.M(I, MyN) / MyWW.RES.MultL(I, MyN))
                            End If
                            ' The peak uses the unrounded ratio, only from drawn segments, and
                            ' takes the elevation of the lower node I.
                            If Show_MinMax Then If CurSTR > MaxVal Then MinMaxETop = MyWW.RES.EL(I) : MaxVal = CurSTR
                            ' Rounding to one decimal makes colours step in tenths, so 0.87 and
                            ' 0.93 both colour as 0.9.
                            Ratio = Math.Round(CurSTR, 1)
                            BrushG.Color = interpolatedColor(Ratio)
                        Catch ex As Exception
                            BrushG.Color = Color.Red
                        End Try
                        g.FillRectangle(BrushG, xb1, yb1, DX, DY + 1)
                    End If

                    ' This step runs even for skipped segments, so the next band still starts at
                    ' the right node.
                    yb1 = yb2
                Next I


                'write peak value 
                If Show_MinMax Then
                    ' The label goes 5 px above the peak elevation and 5 px right of the bar's
                    ' right edge xb2.
                    yb2 = Yo + (MyG.Ymax - MinMaxETop) * MyScaleY - 5.0#
                    g.DrawString(Math.Round(MaxVal, 3), MyFont, Brush1, xb2 + 5, yb2)
                End If
                myPath.Dispose()
            End If
            pGSED.Dispose() : Brush1.Dispose() : BrushF.Dispose() : BrushG.Dispose()

        End Sub

        ''' <summary>
        ''' Paints the combined-stress check ratio as coloured bands over the wall-section width,
        ''' the same way as the moment bands, and can label the largest ratio.
        ''' </summary>
        Public Shared Sub Draw_CombinedRatio(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As MOD_WallResults.WallResults, ByVal MyG As MODgraphs.GraphSetting, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFont As System.Drawing.Font, ByRef Winst As MOD_WallTemplate.WallInstance, ByRef WallSections() As MOD_Walls.Wall)

            'Draw Ratio of Combined Stresses*******************************************

            Dim pGSED As New Pen(Color.Black) : pGSED.Width = 2
            Dim I, x1, x2, xb1, xb2, yb1, yb2, DX, DY As Integer, Brush1 As New SolidBrush(Color.Black)
            Dim BrushF As New SolidBrush(Color.Black)
            Dim Ratio As Double
            Dim MyScaleX As Double = MyG.ScaleX
            Dim MyScaleY As Double = MyG.ScaleY
            Dim BrushG As New SolidBrush(Color.Blue)

            Dim ContinInd As Integer = 1

            If MyG.ReverseY Then
                Dim myPath As New System.Drawing.Drawing2D.GraphicsPath
                Dim DWT As Double = WallSections(Winst.MyWallIndex).W

                x2 = Xo + (MyWW.RES.x - MyG.Xmin) * MyScaleX
                x1 = x2
                xb1 = x1
                xb2 = x1 + DWT * MyScaleX
                yb1 = Yo + (MyG.Ymax - MyWW.RES.EL(0)) * MyScaleY
                DX = Math.Max(DWT * MyScaleX, 1.0#)
                For I = 1 To MyWW.Nd
                    yb2 = Yo + (MyG.Ymax - MyWW.RES.EL(I)) * MyScaleY
                    DY = Math.Max(Math.Abs(yb1 - yb2), 3)
                    If Not MyWW.RES.DoNotUseBaseWall(I, MyN) Then
                        'COMPUTE COMBINED RATIO
                        Try
                            ' StressCheck already holds the ratio, so it is only rounded to one
                            ' decimal before it is turned into a colour.
                            Ratio = Math.Round(MyWW.RES.StressCheck(I, MyN), 1)

                            BrushG.Color = interpolatedColor(Ratio)

                        Catch ex As Exception
                            BrushG.Color = Color.Red
                        End Try
                        g.FillRectangle(BrushG, xb1, yb1, DX, DY + 1)
                    End If

                    yb1 = yb2
                Next I


                'write peak value 
                If Show_MinMax Then
                    Dim MinMaxETop As Double
                    MinMaxETop = Winst.Top
                    Dim MaxVal As Double = 0.0#
                    ' This peak scan starts at node 0 and includes segments flagged
                    ' DoNotUseBaseWall, unlike the bands above. A value replaces the Winst.Top
                    ' default only when it is above zero.
                    For I = 0 To MyWW.Nd
                        If MyWW.RES.StressCheck(I, MyN) > MaxVal Then
                            MinMaxETop = MyWW.RES.EL(I)
                            MaxVal = MyWW.RES.StressCheck(I, MyN)
                        End If
                    Next
                    yb2 = Yo + (MyG.Ymax - MinMaxETop) * MyScaleY - 5.0#
                    g.DrawString(Math.Round(MaxVal, 3), MyFont, Brush1, xb2 + 5, yb2)
                End If
                myPath.Dispose()
            End If
            pGSED.Dispose() : Brush1.Dispose() : BrushF.Dispose() : BrushG.Dispose()

        End Sub


        ''' <summary>
        ''' Paints the shear check ratio as coloured bands. The band width comes from Winst.W, not
        ''' from the wall-section table the other two ratio routines use.
        ''' </summary>
        Public Shared Sub Draw_ShearRatio(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As MOD_WallResults.WallResults, ByRef MyG As MODgraphs.GraphSetting, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFont As System.Drawing.Font, ByRef Winst As MOD_WallTemplate.WallInstance)


            'Draw Ratio of Shear Stresses*******************************************

            Dim pGSED As New Pen(Color.Black) : pGSED.Width = 2
            Dim I, x1, x2, xb1, xb2, yb1, yb2, DX, DY As Integer, Brush1 As New SolidBrush(Color.Black)
            Dim BrushF As New SolidBrush(Color.Black)
            Dim CurSTR, Ratio As Double
            Dim MyScaleX As Double = MyG.ScaleX
            Dim MyScaleY As Double = MyG.ScaleY
            Dim BrushG As New SolidBrush(Color.Blue)
            Dim ContinInd As Integer = 1

            If MyG.ReverseY Then
                Dim myPath As New System.Drawing.Drawing2D.GraphicsPath

                x2 = Xo + (MyWW.RES.x - MyG.Xmin) * MyScaleX
                x1 = x2
                xb1 = x1
                xb2 = x1 + Winst.W * MyScaleX
                yb1 = Yo + (MyG.Ymax - MyWW.RES.EL(0)) * MyScaleY
                DX = Math.Max(Winst.W * MyScaleX, 1.0#)
                For I = 1 To MyWW.Nd
                    yb2 = Yo + (MyG.Ymax - MyWW.RES.EL(I)) * MyScaleY
                    DY = Math.Max(Math.Abs(yb1 - yb2), 3)
                    If Not MyWW.RES.DoNotUseBaseWall(I, MyN) Then
                        'COMPUTE SHEAR RATIO
                        Try
                            CurSTR = MyWW.RES.StressCheckV(I, MyN)

                            Ratio = Math.Round(CurSTR, 1)
                            BrushG.Color = interpolatedColor(Ratio)
                        Catch ex As Exception
                            BrushG.Color = Color.Red
                        End Try
                        g.FillRectangle(BrushG, xb1, yb1, DX, DY + 1)
                    End If
                    yb1 = yb2
                Next I

                If Show_MinMax Then
                    'write peak value 
                    Dim MinMaxETop As Double
                    ' The default label elevation here is RES.Top, used when no shear ratio is
                    ' above zero.
                    MinMaxETop = MyWW.RES.Top
                    Dim MaxVal As Double = 0.0#

                    For I = 0 To MyWW.Nd
                        If MyWW.RES.StressCheckV(I, MyN) > MaxVal Then
                            MinMaxETop = MyWW.RES.EL(I)
                            MaxVal = MyWW.RES.StressCheckV(I, MyN)
                        End If
                    Next
                    yb2 = Yo + (MyG.Ymax - MinMaxETop) * MyScaleY - 5.0#
                    g.DrawString(Math.Round(MaxVal, 3), MyFont, Brush1, xb2 + 5, yb2)
                End If
                myPath.Dispose()

            End If
            pGSED.Dispose() : Brush1.Dispose() : BrushF.Dispose() : BrushG.Dispose()

        End Sub


        ''' <summary>
        ''' Plots the wall axial force profile for stage MyN as a single-series graph, labelled in
        ''' force per length.
        ''' </summary>
        Public Shared Sub Draw_WallAxialForce(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As MOD_WallResults.WallResults, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef ShowStressC As Boolean, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As Font, ByRef MyI As MODprojectInfo.ProjectInformation)

            Dim I As Integer
            Dim pGSED As New Pen(Color.Black) : pGSED.Width = 2
            Dim BrushF As New SolidBrush(Color.Black)
            Dim BrushC As New SolidBrush(Color.Black)
            Dim MyScaleX As Double = MyG.ScaleX
            Dim MyScaleY As Double = MyG.ScaleY
            Dim IMax, IMin As Integer
            Dim PMax, PMin As Double
            Dim FL As String
            Dim BrushG As New SolidBrush(Color.Blue)
            Dim ContinInd As Integer = 1


            If MyG.ReverseY Then

                If Show_MinMax Then
                    PMax = MyWW.RES.PmaxST(MyN)
                    PMin = MyWW.RES.PminST(MyN)
                    IMin = 0
                    IMax = 0
                    ' Scans every node against the stored stage extremes PmaxST and PminST,
                    ' keeping the last index that exceeds each one.
                    For I = 0 To MyWW.RES.M.GetUpperBound(0)
                        If MyWW.RES.P(I, MyN) > PMax Then
                            IMax = I
                        End If

                        If MyWW.RES.P(I, MyN) < PMin Then
                            IMin = I
                        End If
                    Next
                End If

                FL = MyI.UnitF & "/" & MyI.UnitL
                'set up data to be sent to chart
                I = MyWW.RES.P.GetUpperBound(0)
                ' The stage column MyN of P is copied into a one-column array, because the graph
                ' routine takes a 2-D array with the series index passed as 0.
                Dim PTTOT(I, 0) As Double
                For I = 0 To MyWW.RES.P.GetUpperBound(0)
                    PTTOT(I, 0) = MyWW.RES.P(I, MyN) / 1.0#
                Next

                ' Line style and custom type come from settings slot 28, but the fill brush comes
                ' from slot 8.
                Draw_NewSinglePointGraph(g, 0, PTTOT, MyWW.RES.EL, MyWW.S, MyG, DrawResultsSettings(28), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, FL, DrawResultsSettings(28).CustomType, DrawResultsSettings(8).MyFillBrush, False, MyGS, ContinInd, MyFont)

            End If
            pGSED.Dispose() : BrushF.Dispose() : BrushC.Dispose() : BrushG.Dispose()

        End Sub

        ''' <summary>
        ''' Plots hoop force with two values per node, HoopI and HoopJ, at the same elevation, so
        ''' the curve can jump sideways at each node. It then labels the negative minimum and
        ''' positive maximum itself. Unlike the other routines, this one is not gated on ReverseY.
        ''' </summary>
        Public Shared Sub Draw_WallHoopForce(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As MOD_WallResults.WallResults, ByRef MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As Font, ByRef MyST As MOD_StageClass.Stage, ByRef DS As MOD_DesignSectionClass.DesignSection)

            Dim pGSED As New Pen(Color.DarkBlue) : pGSED.Width = 2
            Dim I, LRD, IB, xb1, yb1 As Integer, BrushF As New SolidBrush(Color.Black)
            Dim BrushC As New SolidBrush(Color.Black)

            Dim MyScaleX As Double = MyG.ScaleX
            Dim MyScaleY As Double = MyG.ScaleY
            Dim QMax, QMin As Double
            Dim TXT As String
            Dim PlotED As Integer = 1

            ' Two rows per node: with node indices 0..4 the upper bound is 4, so LRD = 9 and there
            ' are 10 rows.
            LRD = MyWW.RES.M.GetUpperBound(0) * 2 + 1

            Dim PPLOT(LRD, 0) As Double, ELPLOT(LRD) As Double, NOTUSE(LRD, 0) As Boolean
            Dim FL As String = DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL, MG As Boolean = False
            Dim ELTop, ELMax, ELMin As Double
            For I = 0 To MyWW.RES.M.GetUpperBound(0)
                IB = I * 2
                PPLOT(IB, 0) = MyWW.RES.HoopI(I, MyN)
                PPLOT(IB + 1, 0) = MyWW.RES.HoopJ(I, MyN)
                ELPLOT(IB) = MyWW.RES.EL(I)
                ELPLOT(IB + 1) = MyWW.RES.EL(I)
                If ELPLOT(IB) > ELTop Then
                    ELMax = MyWW.RES.EL(I)
                    ELTop = ELPLOT(IB)
                End If

                NOTUSE(IB, 0) = MyWW.RES.DoNotUseBaseWall(I, MyN)
                NOTUSE(IB + 1, 0) = MyWW.RES.DoNotUseBaseWall(I, MyN)
                ' QMin and QMax start at zero, so only a negative minimum and a positive maximum
                ' are recorded. Each keeps the elevation of the latest node that set it.
                If MyWW.RES.HoopI(I, MyN) < QMin Then
                    QMin = MyWW.RES.HoopI(I, MyN)
                    ELMin = MyWW.RES.EL(I)
                End If

                If MyWW.RES.HoopI(I, MyN) > QMax Then
                    QMax = MyWW.RES.HoopI(I, MyN)
                    ELMax = MyWW.RES.EL(I)
                End If

                If MyWW.RES.HoopJ(I, MyN) < QMin Then
                    QMin = MyWW.RES.HoopJ(I, MyN)
                    ELMin = MyWW.RES.EL(I)
                End If

                If MyWW.RES.HoopJ(I, MyN) > QMax Then
                    QMax = MyWW.RES.HoopJ(I, MyN)
                    ELMax = MyWW.RES.EL(I)
                End If

            Next

            If DS.UseSprings Then MG = True

            ' Min/max display is passed as False so the graph adds no labels of its own. The style
            ' comes from slot 35 and the custom type and fill from slot 9.
            Draw_NewSinglePointGraph(g, 0, PPLOT, ELPLOT, 1.0#, MyG, DrawResultsSettings(35), SCLDraw, MyWW.RES.x, Xo, Yo, False, FL, DrawResultsSettings(9).CustomType, DrawResultsSettings(9).MyFillBrush, False, MyGS, PlotED, MyFont)


            If Show_MinMax Then

                'write peak value 
                yb1 = Yo + (MyG.Ymax - ELMin) * MyScaleY
                ' The label x is measured from the graph baseline MyGS.CustomLocation.X plus the
                ' force times SCLDraw, the same scaling as the curve.
                xb1 = MyGS.CustomLocation.X + QMin * SCLDraw
                If QMin < 0.0# Then
                    TXT = CStr(Math.Round(QMin, PlotED)) & " " & FL
                    ' The text width is measured so the minimum label ends 5 px to the left of its
                    ' point.
                    Dim TXTW As Double = g.MeasureString(TXT, MyFont).Width
                    g.DrawString(TXT, MyFont, BrushC, xb1 - 5 - TXTW, yb1 - 7)
                End If

                yb1 = Yo + (MyG.Ymax - ELMax) * MyScaleY
                xb1 = MyGS.CustomLocation.X + QMax * SCLDraw
                If QMax > 0.0# Then
                    TXT = CStr(Math.Round(QMax, PlotED)) & " " & FL
                    ' The maximum label starts 5 px to the right of its point, 7 px above the
                    ' elevation.
                    g.DrawString(TXT, MyFont, BrushC, xb1 + 5.0#, yb1 - 7)
                End If
            End If
            pGSED.Dispose() : BrushF.Dispose() : BrushC.Dispose()
        End Sub


        ''' <summary>
        ''' Plots four geotechnical axial capacity curves: compression and design compression, then
        ''' tension and design tension. All use the same elevations and scale.
        ''' </summary>
        Public Shared Sub Draw_WallAxialGeoCap(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As MOD_WallResults.WallResults, ByRef MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef ShowStressC As Boolean, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As Font, ByRef MyI As MODprojectInfo.ProjectInformation)

            Dim I, ND As Integer
            Dim FL As String
            Dim BrushG As New SolidBrush(Color.Blue)
            Dim ContinInd As Integer = 1

            If MyG.ReverseY Then
                FL = MyI.UnitF & "/" & MyI.UnitL
                ND = MyWW.RES.P.GetUpperBound(0)

                Dim PPLOTC(ND, 0) As Double, PPLOTCD(ND, 0) As Double, PPplotT(ND, 0) As Double, PPLOTTD(ND, 0) As Double
                For I = 0 To ND
                    PPLOTC(I, 0) = MyWW.PaxialCapCompressionGEO(I, MyN)
                    PPLOTCD(I, 0) = MyWW.PaxialCapCompressionGEO_DES(I, MyN)
                    ' Tension capacities are negated so they plot on the opposite side of the
                    ' baseline from compression.
                    PPplotT(I, 0) = -MyWW.PaxialCapTensionGEO(I, MyN)
                    PPLOTTD(I, 0) = -MyWW.PaxialCapTensionGEO_DES(I, MyN)

                Next

                ' Slot 33 styles the capacity curves and slot 34 the design curves. All four calls
                ' share the same ContinInd variable.
                Draw_NewSinglePointGraph(g, 0, PPLOTC, MyWW.RES.EL, MyWW.S, MyG, DrawResultsSettings(33), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, FL, DrawResultsSettings(33).CustomType, DrawResultsSettings(33).MyFillBrush, False, MyGS, ContinInd, MyFont)

                Draw_NewSinglePointGraph(g, 0, PPLOTCD, MyWW.RES.EL, MyWW.S, MyG, DrawResultsSettings(34), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, FL, DrawResultsSettings(34).CustomType, DrawResultsSettings(34).MyFillBrush, False, MyGS, ContinInd, MyFont)

                Draw_NewSinglePointGraph(g, 0, PPplotT, MyWW.RES.EL, MyWW.S, MyG, DrawResultsSettings(33), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, FL, DrawResultsSettings(33).CustomType, DrawResultsSettings(33).MyFillBrush, False, MyGS, ContinInd, MyFont)

                Draw_NewSinglePointGraph(g, 0, PPLOTTD, MyWW.RES.EL, MyWW.S, MyG, DrawResultsSettings(34), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, FL, DrawResultsSettings(34).CustomType, DrawResultsSettings(34).MyFillBrush, False, MyGS, ContinInd, MyFont)
            End If

        End Sub


        ''' <summary>
        ''' Plots the hydraulic gradient on the left and right sides of the wall as two curves along
        ''' the elevations.
        ''' </summary>
        Public Shared Sub Draw_HydraulicGradient(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As MOD_WallResults.WallResults, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As Font, ByRef MyI As MODprojectInfo.ProjectInformation)

            Dim I As Integer
            Dim pGSED As New Pen(Color.LightBlue) : pGSED.Width = 2
            Dim BrushF As New SolidBrush(Color.Black)
            Dim BrushC As New SolidBrush(Color.Black)
            Dim MyScaleX As Double = MyG.ScaleX
            Dim MyScaleY As Double = MyG.ScaleY

            Dim FL As String
            If MyG.ReverseY Then
                ' The gradient is length over length, so the unit label is that ratio.
                FL = MyI.UnitL & "/" & MyI.UnitL
                Dim PlotED As Integer = 3
                Dim PPLOT(MyWW.RES.M.GetUpperBound(0), 0) As Double
                For I = 0 To MyWW.RES.M.GetUpperBound(0)
                    PPLOT(I, 0) = MyWW.iHydL(I, MyN)
                Next

                ' Passing -SCLDraw mirrors the left-side gradient to the opposite side of the
                ' baseline from the right-side curve drawn next.
                Draw_NewSinglePointGraph(g, 0, PPLOT, MyWW.RES.EL, 1.0#, MyG, DrawResultsSettings(29), -SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, FL, 2, DrawResultsSettings(6).MyFillBrush, False, MyGS, PlotED, MyFont)

                ' PPLOT is refilled with the right-side values only after the left curve has been
                ' drawn from it.
                For I = 0 To MyWW.RES.M.GetUpperBound(0)
                    PPLOT(I, 0) = MyWW.iHydR(I, MyN)
                Next

                Draw_NewSinglePointGraph(g, 0, PPLOT, MyWW.RES.EL, 1.0#, MyG, DrawResultsSettings(29), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, FL, 2, DrawResultsSettings(6).MyFillBrush, False, MyGS, PlotED, MyFont)

            End If
        End Sub

        ''' <summary>
        ''' Plots the combined-stress check ratio as a graph along the wall height, with three
        ''' decimals in its values.
        ''' </summary>
        Public Shared Sub Draw_WallCombinedRatioDiagram(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As MOD_WallResults.WallResults, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef ShowStressC As Boolean, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As Font)

            Dim pGSED As New Pen(Color.Black) : pGSED.Width = 2
            Dim I As Integer, BrushF As New SolidBrush(Color.Black)
            Dim BrushC As New SolidBrush(Color.Black)
            Dim MyScaleX As Double = MyG.ScaleX
            Dim MyScaleY As Double = MyG.ScaleY
            Dim FL As String
            Dim BrushG As New SolidBrush(Color.Blue)
            Dim PlotED As Integer = 3

            If MyG.ReverseY Then

                FL = " "
                ' The array is sized from StressCheck but filled over P's first dimension, so both
                ' must have the same number of nodes.
                I = MyWW.RES.StressCheck.GetUpperBound(0)
                Dim PPLOT(I, 0) As Double
                For I = 0 To MyWW.RES.P.GetUpperBound(0)
                    ' Skipped nodes keep the default 0, so the curve drops to zero over segments
                    ' flagged DoNotUseBaseWall.
                    If MyWW.RES.DoNotUseBaseWall(I, MyN) Then Continue For
                    PPLOT(I, 0) = MyWW.RES.StressCheck(I, MyN)
                Next

                ' The unit label is blank because the ratio has no unit. The style comes from slot
                ' 30, the custom type from slot 28 and the fill from slot 8.
                Draw_NewSinglePointGraph(g, 0, PPLOT, MyWW.RES.EL, 1.0#, MyG, DrawResultsSettings(30), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, FL, DrawResultsSettings(28).CustomType, DrawResultsSettings(8).MyFillBrush, False, MyGS, PlotED, MyFont)
            End If
            pGSED.Dispose() : BrushF.Dispose() : BrushC.Dispose() : BrushG.Dispose()

        End Sub


    End Class
End Module

End Namespace
