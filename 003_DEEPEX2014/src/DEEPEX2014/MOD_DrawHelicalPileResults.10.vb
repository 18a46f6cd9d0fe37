' Draws analysis results onto a plan or strip view with System.Drawing: pile spring reactions as
' leader arrows or text at a node, and slab-strip moment or shear diagrams as filled polygons with
' value labels. Every routine maps model coordinates to pixels the same way: Xo + (x - Xmin) *
' ScaleX, and Yo + (Ymax - y) * ScaleY, which flips y. The two slab-strip entry points copy one
' result array into paired I/J arrays and pass them to Draw_Along_Points. That routine fills the
' diagram and, when asked, calls PlotValuesLocalMaximaMin to write the numbers. Both routines must
' agree on the strip's point count and direction.
Imports DEEPEX2014.DrawSocketResults
Imports DEEPEX2014.MOD_AbaqusTools
Imports DEEPEX2014.MOD_Info
Imports DEEPEX2014.MOD_STAADPro.ImportedStaadProFile
Imports DeepEx2D_MathLib
Imports Deepex2D
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Linq
Imports DeepEx.MODgraphs

Imports DEEPEX2014.MOD_DrawDeepEX2D
Imports DEEPEX2014.DrawReportResults
Imports DEEPEX2014.Modellist
Namespace DEEPEX2014
Partial Module MOD_DrawHelicalPileResults

    Partial Public Class DrawHelicalPileResults

        ''' <summary>
        ''' Draws the reaction at one node. LAT_RES selects the content: 1 is the horizontal
        ''' resultant, 2 is Fx and Fy as separate arrows, 3 is Fx only, 4 is Fy only, 5 is both with
        ''' Fy in violet, and 6 is Fz as text. Any other value draws nothing except the optional
        ''' pile-direction marker. Arrow length is the absolute force times SCLLOAD, and labels are
        ''' rounded to MyI.RoundF digits with MyI.UnitF appended. MyN is not read.
        ''' </summary>
        Public Shared Sub DrawSpringReactionsOnPlan(ByRef g As Graphics, ByVal MyN As Integer, ByRef x As Double, ByRef y As Double, ByRef Fx As Double, ByRef Fy As Double, ByRef Fz As Double, ByRef MyG As MODgraphs.GraphSetting, ByVal Xo As Double, ByVal Yo As Double, ByRef LAT_RES As Integer, ByRef MyPEN As Pen, ByRef SCLLOAD As Double, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim MyRadian As Double
            Dim X_ As Integer
            Dim Y_ As Integer
            Dim MYG1 As Double
            Dim MYA As Double
            Dim MYB As Double
            Dim txtMyG1 As String
            Dim MYC As Double
            Dim FMAG As Double
            Dim CP As System.Drawing.PointF
            Dim RF As Double
            Dim Txt As String


            ' MyRadian is the reference direction used by case 5 and the pile-direction marker; it
            ' is 0 here, so both measure from the x axis.
            MyRadian = 0

            MYA = Fx
            MYB = Fy
            MYC = Fz
            ' X_ and Y_ are Integers, so the pixel position is rounded on assignment; y is
            ' measured down from Ymax because screen y grows downward.
            X_ = (Xo + ((x - MyG.Xmin) * MyG.ScaleX))
            Y_ = (Yo + ((MyG.Ymax - y) * MyG.ScaleY))

            Select Case LAT_RES
                Case 2
                    MYG1 = 0
                    ' The arrow always uses the force magnitude, so the sign is carried by turning
                    ' the angle half a turn: Fx = -12.34 with RoundF = 1 and SCLLOAD = 2 gives
                    ' angle π, length 24.68 and label 12.3 plus the unit.
                    If MYA < 0 Then MYG1 += Math.PI
                    FMAG = Math.Abs(MYA) * SCLLOAD
                    txtMyG1 = Math.Round(Math.Abs(MYA), MyI.RoundF) & MyI.UnitF
                    ' A zero force gives FMAG = 0, so no arrow or label is drawn for that
                    ' component.
                    If FMAG > 0 Then DrawLeaderFrom(g, X_, Y_, FMAG, MYG1, 10, 0, txtMyG1, MyPEN, MyFontMedium, 0)
                    MYG1 = Math.PI / 2
                    If MYB > 0 Then MYG1 += Math.PI
                    FMAG = Math.Abs(MYB) * SCLLOAD
                    txtMyG1 = Math.Round(Math.Abs(MYB), MyI.RoundF) & MyI.UnitF
                    If FMAG > 0 Then DrawLeaderFrom(g, X_, Y_, FMAG, MYG1, 10, 0, txtMyG1, MyPEN, MyFontMedium, 0)
                Case 1
                    ' The resultant's direction comes from FindAnglefromX with Fy negated,
                    ' matching the downward screen y used for the position.
                    MYG1 = FindAnglefromX(MYA, -MYB, 0, 0)
                    RF = Math.Sqrt(MYA ^ 2 + MYB ^ 2)
                    Txt = Math.Round(Math.Abs(RF), MyI.RoundF) & MyI.UnitF
                    RF *= SCLLOAD
                    If RF > 0 Then DrawLeaderFrom(g, X_, Y_, RF, MYG1, 10, 0, Txt, MyPEN, MyFontMedium, 0)
                Case 3
                    MYG1 = 0
                    If MYA < 0 Then MYG1 += Math.PI
                    FMAG = Math.Abs(MYA) * SCLLOAD
                    txtMyG1 = Math.Round(Math.Abs(MYA), MyI.RoundF) & MyI.UnitF
                    If FMAG > 0 Then DrawLeaderFrom(g, X_, Y_, FMAG, MYG1, 10, 0, txtMyG1, MyPEN, MyFontMedium, 0)
                Case 4
                    MYG1 = Math.PI / 2
                    If MYB > 0 Then MYG1 += Math.PI
                    FMAG = Math.Abs(MYB) * SCLLOAD
                    txtMyG1 = Math.Round(Math.Abs(MYB), MyI.RoundF) & MyI.UnitF
                    If FMAG > 0 Then DrawLeaderFrom(g, X_, Y_, FMAG, MYG1, 10, 0, txtMyG1, MyPEN, MyFontMedium, 0)
                Case 5
                    MYA = Fx
                    MYB = Fy

                    MYG1 = MyRadian
                    If MYA < 0 Then MYG1 += Math.PI
                    FMAG = Math.Abs(MYA) * SCLLOAD
                    txtMyG1 = Math.Round(Math.Abs(MYA), MyI.RoundF) & MyI.UnitF
                    If FMAG > 0 Then DrawLeaderFrom(g, X_, Y_, FMAG, MYG1, 10, 0, txtMyG1, MyPEN, MyFontMedium, 0)
                    MYG1 = MyRadian + (Math.PI / 2)
                    ' Subtracting π gives -π/2 for positive Fy, the same direction as the 3π/2
                    ' produced in case 2.
                    If MYB > 0 Then MYG1 += -Math.PI
                    FMAG = Math.Abs(MYB) * SCLLOAD
                    txtMyG1 = Math.Round(Math.Abs(MYB), MyI.RoundF) & MyI.UnitF
                    If FMAG > 0 Then DrawLeaderFrom(g, X_, Y_, FMAG, MYG1, 10, 0, txtMyG1, Pens.Violet, MyFontMedium, 0)
                Case 6
                    ' Fz has no plan direction, so it is written as text placed 20 px left of and
                    ' 8 px below the node, using its absolute value.
                    Txt = "Fz=" & Math.Round(Math.Abs(MYC), MyI.RoundF) & MyI.UnitF
                    CP.X = X_ - 20
                    CP.Y = Y_ + 8
                    g.DrawString(Txt, MyFontMedium, Brushes.Black, CP)

                Case Else

            End Select
            ' Draws a fixed 30 px dashed marker along MyRadian; the pen is created per call and
            ' disposed right after use.
            If ShowPileDirection Then
                ' add pile direction
                Dim MyPen1 = New Pen(Color.DarkCyan)
                MyPen1.DashStyle = Drawing2D.DashStyle.Dash
                DrawLeaderFrom(g, X_, Y_, 30, MyRadian, 10, 0, Math.Round(0) & "x-x", MyPen1, MyFontMedium, 0)
                MyPen1.Dispose()
            End If

        End Sub

#Region "Draw_SlabStripResultsMoment"


        ''' <summary>
        ''' Feeds the strip's bending moments Mxx into the shared diagram routine. W.x sets the
        ''' station count, so Mxx must have at least that many entries. Any runtime error jumps to
        ''' L0, and nothing is drawn.
        ''' </summary>
        Public Shared Sub Draw_SlabStripResultsMoment(ByRef g As Graphics, ByRef W As SlabStripResults, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByVal iR As Integer, ByVal MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByRef Show_MinMaxB As Boolean)
            On Error GoTo L0

            Dim VALI() As Double
            Dim VALJ() As Double
            Dim I As Integer


            I = W.x.GetUpperBound(0)
            ReDim VALI(I)
            ReDim VALJ(I)
            For I = 0 To I
                VALI(I) = W.Mxx(I)
                VALJ(I) = VALI(I)
            Next I

            ' VALI and VALJ are identical, so each station has one value and the diagram has no
            ' jumps; in all-values labelling no interior station is labelled.
            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, VALI, VALJ, iR, MyUnit, OptTypeValSwitch, Show_MinMaxB)

L0:

        End Sub

#End Region
#Region "Draw_SlabStripResultsShear"

        ''' <summary>
        ''' Same as the moment version but uses the shear values Vxx, with the same sizing rule and
        ''' silent exit on error.
        ''' </summary>
        Public Shared Sub Draw_SlabStripResultsShear(ByRef g As Graphics, ByRef W As SlabStripResults, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByVal iR As Integer, ByVal MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByRef Show_MinMaxB As Boolean)
            On Error GoTo L0
            Dim VALI() As Double
            Dim VALJ() As Double
            Dim I As Integer


            I = W.x.GetUpperBound(0)
            ReDim VALI(I)
            ReDim VALJ(I)
            For I = 0 To I
                VALI(I) = W.Vxx(I)
                VALJ(I) = VALI(I)
            Next I
            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, VALI, VALJ, iR, MyUnit, OptTypeValSwitch, Show_MinMaxB)

L0:

        End Sub

#End Region
#Region "Draw_AlongPoint"

        ''' <summary>
        ''' Builds one closed GraphicsPath for the diagram. It starts on the baseline at the first
        ''' station and visits, for each station, the VALI point and then the VALJ point. It then
        ''' returns to the baseline at the last station, and CloseFigure runs the baseline back to
        ''' the start. VALI and VALJ are the values just before and after a station, so a difference
        ''' draws a step. Any exception inside Try skips the fill silently.
        ''' </summary>
        Public Shared Sub Draw_Along_Points(ByRef g As Graphics, ByRef W As SlabStripResults, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, ByVal iR As Integer, ByVal MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByRef Show_MinMaxB As Boolean)
            Dim MyFont As System.Drawing.Font = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular)
            Dim I, UpperBound As Integer
            Dim X2, Y2, X3, Y3, X4, Y4 As Integer
            Dim SCLy, sclx As Double
            Dim MyBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim MyBrush1 As SolidBrush = New SolidBrush(Color.Black)
            sclx = MyG.ScaleX
            SCLy = MyG.ScaleY
            ' draw fill
            Dim gPath As New Drawing2D.GraphicsPath
            Try
                UpperBound = VALI.GetUpperBound(0)
                ' The strip direction runs from the last point to the first; adding π/2 makes it
                ' perpendicular, so diagram ordinates stand off the strip line.
                Dim ANGLE_ As Double = FindAnglefromX(W.x(UpperBound), W.y(UpperBound), W.x(0), W.y(0))
                ANGLE_ += Math.PI / 2

                ' get first point
                I = 0
                ' Offset is in model units and is scaled by ScaleX/ScaleY, while values below are
                ' scaled by SCLDraw straight into pixels.
                Y3 = (Yo + ((MyG.Ymax - W.y(I)) * SCLy)) + Offset * Math.Sin(ANGLE_) * SCLy
                X3 = (Xo + ((W.x(I) - MyG.Xmin) * sclx)) - Offset * Math.Cos(ANGLE_) * (sclx)

                For I = 0 To UpperBound
                    ' For a station at pixel (100, 50), ANGLE_ = π/2, VALI = 4, SCLDraw = 5 and
                    ' Offset = 0, the point is (100, 70), since cos is 0 and sin is 1.
                    Y4 = (Yo + ((MyG.Ymax - W.y(I)) * SCLy)) + (VALI(I) * SCLDraw * Math.Sin(ANGLE_)) + Offset * Math.Sin(ANGLE_) * SCLy
                    X4 = (Xo + ((W.x(I) - MyG.Xmin) * sclx)) - (VALI(I) * SCLDraw * Math.Cos(ANGLE_)) - Offset * Math.Cos(ANGLE_) * (sclx)
                    gPath.AddLine(X3, Y3, X4, Y4)
                    Y2 = (Yo + ((MyG.Ymax - W.y(I)) * SCLy)) + (VALJ(I) * SCLDraw * Math.Sin(ANGLE_)) + Offset * Math.Sin(ANGLE_) * SCLy
                    X2 = (Xo + ((W.x(I) - MyG.Xmin) * sclx)) - (VALJ(I) * SCLDraw * Math.Cos(ANGLE_)) - Offset * Math.Cos(ANGLE_) * (sclx)

                    ' When VALI and VALJ match, this segment has zero length; when they differ, it
                    ' is the vertical jump at that station.
                    gPath.AddLine(X4, Y4, X2, Y2)
                    X3 = X2
                    Y3 = Y2
                Next I

                I = UpperBound
                Y2 = (Yo + ((MyG.Ymax - W.y(I)) * SCLy)) + Offset * Math.Sin(ANGLE_) * SCLy
                X2 = (Xo + ((W.x(I) - MyG.Xmin) * sclx)) - Offset * Math.Cos(ANGLE_) * (sclx)
                ' X4/Y4 still hold the last station's VALI point, and this segment drops from
                ' there back to the baseline.
                gPath.AddLine(X4, Y4, X2, Y2)
                gPath.CloseFigure()

                ' The fill alpha is taken from ReturnColor with a level of at least 25, so a lower
                ' ShowTransparentLevel cannot go below that floor.
                MyBrush.Color = ReturnColor(ShowTransparentModel, Math.Max(ShowTransparentLevel, 25), MyFillBrush.Color)
                g.FillPath(MyBrush, gPath)
                g.DrawPath(MyPen, gPath)
            Catch ex As Exception

            End Try
            ' These disposals sit outside the Try, so they run whether or not building the path
            ' failed.
            gPath.Dispose()
            MyBrush.Dispose()
            MyBrush1.Dispose()
            MyFont.Dispose()


            ' Labels are drawn after the fill so the text sits on top of it.
            If Show_MinMaxB Then
                PlotValuesLocalMaximaMin(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, VALI, VALJ, iR, MyUnit, OptTypeValSwitch)
            End If


        End Sub

#End Region
#Region "PlotValuesLocalMaximaMin"

        ''' <summary>
        ''' Writes value labels at the diagram tips, using the same point formula as
        ''' Draw_Along_Points. When OptTypeValSwitch is False, it labels interior local peaks of
        ''' |VALI| plus the end values. When True, it labels the start, the jumps where VALI and
        ''' VALJ differ, and the end. Each label is drawn with its top-left corner at the computed
        ''' point.
        ''' </summary>
        Public Shared Sub PlotValuesLocalMaximaMin(ByRef g As Graphics, ByRef W As SlabStripResults, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, ByVal iR As Integer, ByRef MyUnit As String, ByRef OptTypeValSwitch As Boolean)
            Dim sclx = MyG.ScaleX
            Dim SCLy = MyG.ScaleY
            Dim kO, UpperBound, X2, Y2 As Integer
            Dim Text1 As String
            Dim FLAG As Boolean
            Try
                ' The station count comes from W.y here but from VALI in Draw_Along_Points, so
                ' both arrays need the same upper bound.
                UpperBound = W.y.GetUpperBound(0)

                Dim ANGLE_ As Double = FindAnglefromX(W.x(UpperBound), W.y(UpperBound), W.x(0), W.y(0))
                ANGLE_ += Math.PI / 2

                If OptTypeValSwitch = False Then ' local max mins
                    For kO = 1 To UpperBound - 1
                        ' This is a strict peak test on magnitude: VALI = 0, 5, -8, 3, 0 labels
                        ' only station 2, showing -8 plus the unit. Equal neighbours, such as a
                        ' flat plateau, are not labelled.
                        If Math.Abs(VALI(kO)) > Math.Abs(VALI(kO - 1)) And Math.Abs(VALI(kO)) > Math.Abs(VALI(kO + 1)) Then
                            ' At station 1, a peak no larger than the start value is skipped,
                            ' because the start label below already shows the larger value.
                            If kO = 1 And Math.Abs(VALI(kO)) <= Math.Abs(VALJ(kO - 1)) Then 'this is first point
                                ' do no print i do it with the j loop
                            Else
                                Y2 = (Yo + ((MyG.Ymax - W.y(kO)) * SCLy)) + (VALI(kO) * SCLDraw * Math.Sin(ANGLE_)) + Offset * Math.Sin(ANGLE_) * SCLy
                                X2 = (Xo + ((W.x(kO) - MyG.Xmin) * sclx)) - (VALI(kO) * SCLDraw * Math.Cos(ANGLE_)) - Offset * Math.Cos(ANGLE_) * (sclx)
                                Text1 = Math.Round(VALI(kO), iR) & MyUnit
                                g.DrawString(Text1, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, X2, Y2)
                            End If
                        End If
                    Next kO

                    ' FLAG is never assigned, so it keeps False and this branch labels the two
                    ' ends.
                    If Not FLAG Then ' zero obute 
                        kO = 0
                        Y2 = (Yo + ((MyG.Ymax - W.y(kO)) * SCLy)) + (VALJ(kO) * SCLDraw * Math.Sin(ANGLE_)) + Offset * Math.Sin(ANGLE_) * SCLy
                        X2 = (Xo + ((W.x(kO) - MyG.Xmin) * sclx)) - (VALJ(kO) * SCLDraw * Math.Cos(ANGLE_)) - Offset * Math.Cos(ANGLE_) * (sclx)
                        ' The start is labelled only when it is nonzero and at least as large as
                        ' |VALI(1)|. And evaluates both sides, so VALI(1) is read even for a
                        ' single-station strip; that read throws, and the Catch ends labelling.
                        If VALJ(kO) <> 0 And Math.Abs(VALJ(0)) >= Math.Abs(VALI(1)) Then
                            Text1 = Math.Round(VALJ(kO), iR) & MyUnit
                            g.DrawString(Text1, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, X2, Y2)
                        End If

                        kO = UpperBound
                        Y2 = (Yo + ((MyG.Ymax - W.y(kO)) * SCLy)) + (VALJ(kO) * SCLDraw * Math.Sin(ANGLE_)) + Offset * Math.Sin(ANGLE_) * SCLy
                        X2 = (Xo + ((W.x(kO) - MyG.Xmin) * sclx)) - (VALJ(kO) * SCLDraw * Math.Cos(ANGLE_)) - Offset * Math.Cos(ANGLE_) * (sclx)
                        ' A zero end value is left unlabelled.
                        If VALJ(kO) <> 0 Then
                            Text1 = Math.Round(VALJ(kO), iR) & MyUnit
                            g.DrawString(Text1, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, X2, Y2)
                        End If
                    Else 'has no first max value
                        If VALI(0) <> 0 Then
                            kO = 0
                            Y2 = (Yo + ((MyG.Ymax - W.y(kO)) * SCLy)) + (VALJ(kO) * SCLDraw * Math.Sin(ANGLE_)) + Offset * Math.Sin(ANGLE_) * SCLy
                            X2 = (Xo + ((W.x(kO) - MyG.Xmin) * sclx)) - (VALJ(kO) * SCLDraw * Math.Cos(ANGLE_)) - Offset * Math.Cos(ANGLE_) * (sclx)
                            Text1 = Math.Round(VALJ(kO), iR) & MyUnit
                            g.DrawString(Text1, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, X2, Y2)
                        End If
                        kO = UpperBound
                        Y2 = (Yo + ((MyG.Ymax - W.y(kO)) * SCLy)) + (VALJ(kO) * SCLDraw * Math.Sin(ANGLE_)) + Offset * Math.Sin(ANGLE_) * SCLy
                        X2 = (Xo + ((W.x(kO) - MyG.Xmin) * sclx)) - (VALJ(kO) * SCLDraw * Math.Cos(ANGLE_)) - Offset * Math.Cos(ANGLE_) * (sclx)
                        If VALJ(kO) <> 0 Then
                            Text1 = Math.Round(VALJ(kO), iR) & MyUnit
                            g.DrawString(Text1, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, X2, Y2)
                        End If
                    End If ' zero obute
                Else 'draw all values/ N,V=0
                    ' The first station is always labelled with its VALJ value, even when that
                    ' value is zero.
                    kO = 0
                    Y2 = (Yo + ((MyG.Ymax - W.y(kO)) * SCLy)) + (VALJ(kO) * SCLDraw * Math.Sin(ANGLE_)) + Offset * Math.Sin(ANGLE_) * SCLy
                    X2 = (Xo + ((W.x(kO) - MyG.Xmin) * sclx)) - (VALJ(kO) * SCLDraw * Math.Cos(ANGLE_)) - Offset * Math.Cos(ANGLE_) * (sclx)
                    Text1 = Math.Round(VALJ(kO), iR) & MyUnit
                    g.DrawString(Text1, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, X2, Y2)
                    For kO = 1 To UpperBound - 1
                        ' Only stations with a step get labels, one at each side of the jump;
                        ' continuous stations are skipped.
                        If VALI(kO) <> VALJ(kO) Then
                            Y2 = (Yo + ((MyG.Ymax - W.y(kO)) * SCLy)) + (VALI(kO) * SCLDraw * Math.Sin(ANGLE_)) + Offset * Math.Sin(ANGLE_) * SCLy
                            X2 = (Xo + ((W.x(kO) - MyG.Xmin) * sclx)) - (VALI(kO) * SCLDraw * Math.Cos(ANGLE_)) - Offset * Math.Cos(ANGLE_) * (sclx)
                            Text1 = Math.Round(VALI(kO), iR) & MyUnit
                            g.DrawString(Text1, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, X2, Y2)
                            Y2 = (Yo + ((MyG.Ymax - W.y(kO)) * SCLy)) + (VALJ(kO) * SCLDraw * Math.Sin(ANGLE_)) + Offset * Math.Sin(ANGLE_) * SCLy
                            X2 = (Xo + ((W.x(kO) - MyG.Xmin) * sclx)) - (VALJ(kO) * SCLDraw * Math.Cos(ANGLE_)) - Offset * Math.Cos(ANGLE_) * (sclx)
                            Text1 = Math.Round(VALJ(kO), iR) & MyUnit
                            g.DrawString(Text1, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, X2, Y2)
                        End If
                    Next kO

                    ' The last station is labelled with its VALI value, the value arriving at the
                    ' end.
                    kO = UpperBound
                    Y2 = (Yo + ((MyG.Ymax - W.y(kO)) * SCLy)) + (VALI(kO) * SCLDraw * Math.Sin(ANGLE_)) + Offset * Math.Sin(ANGLE_) * SCLy
                    X2 = (Xo + ((W.x(kO) - MyG.Xmin) * sclx)) - (VALI(kO) * SCLDraw * Math.Cos(ANGLE_)) - Offset * Math.Cos(ANGLE_) * (sclx)
                    Text1 = Math.Round(VALI(kO), iR) & MyUnit
                    g.DrawString(Text1, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, X2, Y2)

                End If

            Catch ex As Exception
                ' Any failure, such as an index past a shorter array, stops labelling; labels
                ' already drawn remain.
                Exit Sub
            End Try

        End Sub

#End Region


    End Class

End Module
End Namespace
