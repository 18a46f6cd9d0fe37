' Renders a sliding surface and its slices onto a GDI+ Graphics and copies a surface's results
' into another instance. Every drawing routine maps model coordinates to pixels the same way: x =
' Xo + (X - Xmin)·ScaleX and y = Yo + (Ymax - Z)·ScaleY, so elevation grows upward on screen.
' Draw_SlipSlices first picks one force-to-pixel factor for the whole surface, then draws either
' force arrows or base stresses slice by slice. The colour for a surface comes from
' interpolatedColor: Draw_SlipSurfaceMSE and the legend bar both use the same five-colour scale
' with the factor value/1.5, so the legend matches the surface colours. CopyTo reallocates the
' target's nail and soil-resistance arrays, so the two surfaces do not share those arrays.
Option Strict Off
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Public Class SlidingSurface






        'Stresses


        Sub Draw_SlipSlices(ByRef g As Graphics, ByRef S As SlidingSurface,
                           ByRef MyG As GraphSetting,
                           ByVal Xo As Double, ByVal Yo As Double, ByRef DrawArrowsB As Boolean,
                           ByRef ShowNormalB As Boolean, ByRef ShowWaterB As Boolean, ByRef ShowShearB As Boolean,
                           ByRef ShowOnlySelectedB As Boolean, ByRef ShowValB As Boolean,
                           ByRef MyPen As Pen, ByRef MyPen2 As Pen)
            Dim i As Integer
            ' Slices must hold at least one element, because slice 0 is read for its DR_Side
            ' before any loop runs.
            Dim IMAX As Integer = S.Slices.GetUpperBound(0)
            Dim MyX As Integer, MyX2 As Integer, MyY As Integer, MyY2 As Integer, MyYM As Integer, MyY4 As Integer, My21 As Integer, MyYB As Integer, MyXM As Integer, MyYMP As Integer, MyYeiL As Integer, MyYeiR As Integer
            Dim MyFONT As New Font("Arial", 7, FontStyle.Regular)
            Dim MyBrushORANGE As New SolidBrush(Color.Black)

            Dim ax As Double = MyG.ScaleX
            Dim ay As Double = MyG.ScaleY
            Dim PXS As Double = 0.25
            Dim MyString As String

            Dim MyY3 As Integer, MyPXnext As Integer
            Dim ancf As Double

            Dim pmax As Double, pmin As Double, zz As Double

            Dim myDir As Integer

            Dim myRsize As SizeF
            Dim myh, myw As Single
            Dim drawNORMvalB, drawWATERvalB As Boolean

            ' The driving side of the first slice sets the sense for every shear arrow; -1 turns
            ' them through PI.
            myDir = S.Slices(0).DR_Side

            '  Write Normal
            ' a=100  Set Arrow Length equivalent to 100 KN
            zz = 100
            ' Finds the largest force-to-pixel factor that keeps every shear arrow within 75% of
            ' its base length and every weight arrow within half of its right-side height,
            ' starting from 100. For example, L=2 with tB=50 gives 0.03, and a height of 6 with
            ' Wn=120 gives 0.025, so zz=0.025. With ay=20 this makes PXS=0.5 px per force unit,
            ' and the 120 weight arrow is 60 px, which is half of the 120 px height.
            If DrawArrowsB Then
                For i = 0 To IMAX
                    If S.Slices(i).tB <> 0 Then zz = Min(zz, Abs(0.75 * S.Slices(i).L / S.Slices(i).tB))
                    If S.Slices(i).Wn > 0 Then
                        If Round(S.Slices(i).ZT2, 3) <> Round(S.Slices(i).Zs2, 3) Then
                            zz = Min(zz, Abs((0.5 * (S.Slices(i).ZT2 - S.Slices(i).Zs2)) / S.Slices(i).Wn))
                        End If
                    End If
                Next i
                PXS = zz * ay
            Else
                For i = 0 To IMAX
                    ' Stress mode uses the same two limits, but applies them to tBase2 and Nsigma1
                    ' in place of tB and Wn.
                    If S.Slices(i).tBase2 <> 0 Then zz = Min(zz, Abs(0.75 * S.Slices(i).L / S.Slices(i).tBase2))
                    If S.Slices(i).Nsigma1 > 0 Then
                        If Round(S.Slices(i).ZT2, 3) <> Round(S.Slices(i).Zs2, 3) Then
                            zz = Min(zz, Abs((0.5 * (S.Slices(i).ZT2 - S.Slices(i).Zs2)) / S.Slices(i).Nsigma1))
                        End If
                    End If
                Next i
                ' The floor of 0.01 keeps stress arrows visible when one slice's limit is very
                ' small.
                If zz < 0.01 Then zz = 0.01
                PXS = zz * ay
            End If

            If DrawArrowsB Then
                For i = 0 To IMAX
                    If ShowOnlySelectedB Then
                        ' Jumping to the Next label skips all drawing for this slice while keeping
                        ' the loop count.
                        If Not S.Slices(i).DetectPath.IsSelected Then GoTo 8888
                    End If
                    ' All slice points use the same Yo + (Ymax - Z)·ay mapping, which turns
                    ' elevation into a downward pixel row.
                    MyY2 = CInt(Yo + (MyG.Ymax - S.Slices(i).ZT1) * ay)
                    MyY = CInt(Yo + (MyG.Ymax - S.Slices(i).Zs1) * ay)
                    My21 = CInt(Yo + (MyG.Ymax - S.Slices(i).ZT2) * ay)
                    MyY4 = CInt(Yo + (MyG.Ymax - S.Slices(i).Zs2) * ay)
                    MyYB = CInt(Yo + (MyG.Ymax - 0.5 * (S.Slices(i).Zs1 + S.Slices(i).Zs2)) * ay)
                    MyX = CInt(Xo + (S.Slices(i).Xs1 - MyG.Xmin) * ax)
                    MyX2 = CInt(Xo + (S.Slices(i).Xs2 - MyG.Xmin) * ax)

                    g.DrawLine(MyPen, MyX, MyY, MyX, MyY2)

                    MyYM = CInt((MyY + MyY2) / 2)
                    MyXM = CInt(0.5 * (MyX + MyX2))
                    ' The average elevation of the four corners gives the slice's centroid row,
                    ' where the weight arrow is anchored.
                    MyYMP = CInt(Yo + (MyG.Ymax - 0.25 * (S.Slices(i).ZT1 + S.Slices(i).Zs1 + S.Slices(i).Zs2 + S.Slices(i).ZT2)) * ay)


                    'Draw N arrows
                    Try
                        ' Every DrawLeader call sits in an empty Try, so one slice that fails to
                        ' draw does not stop the rest.
                        MyY3 = CInt(PXS * S.Slices(i).Wn)
                        MyString = CStr(Round(S.Slices(i).Wn, 1))
                        DrawLeader(g, MyXM, MyYMP, MyY3, PI / 2, 5, 0, MyString, Pens.Red, MyFontSmall)
                    Catch ex As Exception
                    End Try

                    If ShowNormalB Then
                        Try
                            MyY3 = CInt(PXS * S.Slices(i).N)
                            MyString = CStr(Round(S.Slices(i).N, 1))
                            ' Turning the base angle back by PI/2 puts the arrow along the base
                            ' normal.
                            ancf = S.Slices(i).an - PI / 2
                            DrawLeader(g, MyXM, MyYB, MyY3, ancf, 5, 0, MyString, Pens.Red, MyFontSmall)
                            MyPXnext = MyY3
                        Catch ex As Exception
                        End Try
                    End If

                    If ShowWaterB Then
                        Try
                            MyY3 = CInt(PXS * S.Slices(i).UbF)
                            If MyY3 <> 0 Then
                                MyString = CStr(Round(S.Slices(i).UbF, 1))
                                ' The water arrow is laid along the base normal and offset past the
                                ' normal arrow's length when it is shown, shifted 2 px right.
                                ancf = S.Slices(i).an - PI / 2
                                ' MyPXnext carries over between iterations, so when normals are
                                ' hidden it is reset here so that the water arrow starts at the
                                ' base.
                                If Not ShowNormalB Then MyPXnext = 0
                                DrawLeader(g, MyXM + 2, MyYB, MyY3, ancf, 5, MyPXnext, MyString, Pens.Blue, MyFontSmall)
                            End If
                        Catch ex As Exception
                        End Try
                    End If

                    'Draw Shear arrows
                    If ShowShearB Then
                        Try
                            MyY3 = CInt(PXS * S.Slices(i).tB)
                            If MyY3 <> 0 Then
                                ancf = S.Slices(i).an
                                ' Shear is drawn along the base, pointing the way the driving side
                                ' moves.
                                If myDir = -1 Then
                                    ancf = ancf + PI
                                End If
                                MyString = CStr(Round(S.Slices(i).tB, 1))
                                ' zz and pmax are reused here as scratch space now that PXS is
                                ' fixed. They move the start back by half the arrow along its
                                ' angle, plus 5 px down, so the arrow sits centred on the base
                                ' midpoint.
                                zz = MyY3 * 0.5 * Cos(ancf)
                                pmax = MyY3 * 0.5 * Sin(ancf) + 5
                                DrawLeader(g, MyXM + zz, MyYB + pmax, MyY3, ancf, 5, 0, MyString, Pens.Black, MyFontSmall)
                            End If
                        Catch ex As Exception
                        End Try
                    End If

                    'Intervcie Forces Arrows
                    If Show_SlopeInterslice Then
                        ' The left interslice force is drawn at the left edge at height ZeiL, with
                        ' angle atan(TL/EiL) and length equal to the resultant. For example,
                        ' EiL=30 and TL=40 give 50·PXS px. When EiL is 0 but TL is not, the double
                        ' division gives an infinity, and Atan returns ±PI/2, so the arrow is
                        ' vertical.
                        If S.Slices(i).EiL > 0 Or S.Slices(i).TL <> 0 Then
                            MyYeiL = CInt(Yo + (MyG.Ymax - S.Slices(i).ZeiL) * ay)
                            ancf = Math.Atan(S.Slices(i).TL / S.Slices(i).EiL)
                            pmin = Math.Sqrt(System.Math.Pow(S.Slices(i).EiL, 2) + System.Math.Pow(S.Slices(i).TL, 2))
                            MyString = " "
                            ' The value is written only when drawing selected slices, which keeps
                            ' the full-surface view uncluttered.
                            If ShowOnlySelectedB Then MyString = CStr(Round(pmin, 1))
                            MyY3 = CInt(pmin * PXS)
                            DrawLeader(g, MyX, MyYeiL, MyY3, ancf, 3, 0, MyString, Pens.Black, MyFontSmall)
                        End If
                        If S.Slices(i).EiR > 0 Or S.Slices(i).TR <> 0 Then
                            MyYeiR = CInt(Yo + (MyG.Ymax - S.Slices(i).ZeiR) * ay)
                            ' Adding PI makes the right-edge force point the opposite way to the
                            ' left one, as its reaction on this slice.
                            ancf = Math.Atan(S.Slices(i).TR / S.Slices(i).EiR) + PI
                            pmin = Math.Sqrt(System.Math.Pow(S.Slices(i).EiR, 2) + System.Math.Pow(S.Slices(i).TR, 2))
                            MyString = " "
                            If ShowOnlySelectedB Then MyString = CStr(Round(pmin, 1))
                            MyY3 = CInt(pmin * PXS)
                            DrawLeader(g, MyX2, MyYeiR, MyY3, ancf, 3, 0, MyString, Pens.Violet, MyFontSmall)
                        End If
                    End If
8888:          Next i
            Else
                For i = 0 To IMAX
                    If ShowOnlySelectedB Then
                        ' Stress mode uses the same skip-to-Next filtering as arrow mode.
                        If Not S.Slices(i).DetectPath.IsSelected Then GoTo 9999
                    End If
                    MyY2 = CInt(Yo + (MyG.Ymax - S.Slices(i).ZT1) * ay)
                    MyY = CInt(Yo + (MyG.Ymax - S.Slices(i).Zs1) * ay)
                    My21 = CInt(Yo + (MyG.Ymax - S.Slices(i).ZT2) * ay)
                    MyY4 = CInt(Yo + (MyG.Ymax - S.Slices(i).Zs2) * ay)
                    MyYB = CInt(Yo + (MyG.Ymax - 0.5 * (S.Slices(i).Zs1 + S.Slices(i).Zs2)) * ay)
                    MyX = CInt(Xo + (S.Slices(i).Xs1 - MyG.Xmin) * ax)
                    MyX2 = CInt(Xo + (S.Slices(i).Xs2 - MyG.Xmin) * ax)

                    g.DrawLine(MyPen, MyX, MyY, MyX, MyY2)

                    MyYM = CInt((MyY + MyY2) / 2)
                    If ShowOnlySelectedB Then
                        MyXM = CInt(0.5 * (MyX + MyX2))
                        MyYMP = CInt(Yo + (MyG.Ymax - 0.25 * (S.Slices(i).ZT1 + S.Slices(i).Zs1 + S.Slices(i).Zs2 + S.Slices(i).ZT2)) * ay)
                        ' The circle's diameter is the larger side of the measured index text plus
                        ' 2 px, and it is centred on the slice centroid.
                        myRsize = g.MeasureString(i.ToString(), MyFONT, 15)
                        myh = Max(myRsize.Width, myRsize.Height) + 2
                        myw = myh / 2
                        g.FillEllipse(Brushes.Yellow, MyXM - myw, MyYMP - myw, myh, myh)
                        g.DrawEllipse(MyPen2, MyXM - myw, MyYMP - myw, myh, myh)
                        g.DrawString(CStr(i), MyFONT, MyBrushORANGE, CSng(MyXM - myRsize.Width * 0.5), CSng(MyYMP - myRsize.Height * 0.5))
                        If ShowWaterB Then
                            drawNORMvalB = True
                            drawWATERvalB = True
                        End If

                    Else
                        ' With water shown on the full surface, the normal value is labelled only
                        ' on the first slice and the water value only on the last. If water is
                        ' off, both flags keep their values from the previous iteration, which
                        ' start as False.
                        If ShowWaterB Then
                            drawNORMvalB = False
                            drawWATERvalB = False
                            If i = 0 Then
                                drawNORMvalB = True
                            End If
                            If i = IMAX Then
                                drawNORMvalB = False
                                drawWATERvalB = True
                            End If
                        End If
                    End If

                    ' The slice draws its own base stresses using the shared PXS, so all slices
                    ' share one scale.
                    S.Slices(i).DrawBaseStresses(g, Xo, Yo, MyG, ShowNormalB, ShowShearB, ShowWaterB, PXS, ShowValB, 25, MyFontSmall, MyBrushORANGE, drawNORMvalB, drawWATERvalB)

9999:           Next i
            End If
            MyFONT.Dispose() : MyBrushORANGE.Dispose()
        End Sub

        ''' <summary>
        ''' This overload uses a 2 px red pen and disposes of it after drawing.
        ''' </summary>
        Sub Draw_SlipSurface(ByRef g As Graphics, ByRef s As SlidingSurface,
                             ByRef MyG As GraphSetting,
                             ByVal Xo As Double, ByVal Yo As Double)
            Dim MyPEN As New Pen(Color.Red) : MyPEN.Width = 2
            Draw_SlipSurface(g, s, MyG, Xo, Yo, MyPEN)
            MyPEN.Dispose()
        End Sub

        ''' <summary>
        ''' The outline is drawn only when MyG.ReverseY is set, while the nail mass line below is
        ''' drawn in either case.
        ''' </summary>
        Sub Draw_SlipSurface(ByRef g As Graphics, ByRef s As SlidingSurface,
                             ByRef MyG As GraphSetting,
                             ByVal Xo As Double, ByVal Yo As Double, ByRef MyPEN As Pen)
            If s.Slices Is Nothing Then Exit Sub

            Dim i As Integer
            Dim IMAX As Integer = s.Slices.GetUpperBound(0)
            Dim MyX As Integer, MyX2 As Integer, MyY As Integer, MyY2 As Integer
            Dim ax As Double = MyG.ScaleX
            Dim ay As Double = MyG.ScaleY


            If MyG.ReverseY Then

                ' The outline starts with the left wall of the first slice, from its base Zs1 up
                ' to its top ZT1 at Xs1.
                MyY2 = CInt(Yo + (MyG.Ymax - s.Slices(0).ZT1) * ay)
                MyX2 = CInt(Xo + (s.Slices(0).Xs1 - MyG.Xmin) * ax)
                MyY = CInt(Yo + (MyG.Ymax - s.Slices(0).Zs1) * ay)
                MyX = CInt(Xo + (s.Slices(0).Xs1 - MyG.Xmin) * ax)

                g.DrawLine(MyPEN, MyX, MyY, MyX2, MyY2)

                ' Each pass draws one base segment from the previous end point to the slice's
                ' right base corner, then carries that corner forward.
                For i = 0 To IMAX
                    MyY2 = CInt(Yo + (MyG.Ymax - s.Slices(i).Zs2) * ay)
                    MyX2 = CInt(Xo + (s.Slices(i).Xs2 - MyG.Xmin) * ax)

                    g.DrawLine(MyPEN, MyX, MyY, MyX2, MyY2)

                    'Side
                    MyX = MyX2
                    MyY = MyY2
                Next i

                ' This closes the outline with the right wall of the last slice; MyY2 still holds
                ' its base row from the last pass.
                MyY = CInt(Yo + (MyG.Ymax - s.Slices(IMAX).ZT2) * ay)
                g.DrawLine(MyPEN, MyX, MyY, MyX, MyY2)

            End If
            'Joint Line
            Try
                ' Exit Sub inside the Try leaves without drawing when there is no mass line; any
                ' drawing error is swallowed.
                If s.SoilNailMassLine Is Nothing Then
                    Exit Sub
                End If
                Dim p As New Pen(Color.Green) : p.DashStyle = Drawing2D.DashStyle.Dash
                s.SoilNailMassLine.Draw(g, CInt(Xo), CInt(Yo), MyG, p)
                p.Dispose()
            Catch
            End Try
        End Sub
        ' Draws an entire surface line composed by more than 1 surface line
        Sub Draw_SlipSurfaceIntermediateLines(ByRef g As Graphics,
                                    ByRef S() As SurfaceLine,
                                    ByRef MyG As GraphSetting,
                                    ByVal Xo As Double, ByVal Yo As Double)
            Dim i As Integer
            Dim IMAX As Integer
            ' FSmin starts at 100 and fsmax at 0, so if no line has a positive value the first
            ' fix-up below gives the range 100–101.
            Dim FSmin As Double = 100
            Dim fsmax As Double
            Dim FsDelta As Double
            Dim MyPEN As Pen
            Dim myfact As Double
            On Error GoTo fine
            If S Is Nothing Then Exit Sub
            IMAX = S.GetUpperBound(0)
            For i = 0 To IMAX
                If S(i).Property1(0) > 0 Then
                    FSmin = Min(S(i).Property1(0), FSmin)
                    fsmax = Max(S(i).Property1(0), fsmax)
                End If
            Next i
            If fsmax < FSmin Then
                fsmax = FSmin + 1
            ElseIf fsmax = FSmin Then
                fsmax = FSmin + 1
            End If


            FsDelta = 0.1
            ' The step is a sixth of the range, capped at 0.1. The bounds snap outward to
            ' multiples of the step, plus one more step each way. They are then widened so they
            ' always cover 1 to 1.5. For example, values 1.25 and 2.45 give a range of about 1.0
            ' to 2.5.
            FsDelta = Min(0.1, (fsmax - FSmin) / 6)
            FSmin = Int(FSmin / FsDelta) * FsDelta - FsDelta
            fsmax = Int(fsmax / FsDelta) * FsDelta + FsDelta

            FSmin = Min(FSmin, 1)
            fsmax = Max(fsmax, 1.5)
            If fsmax = FSmin Then
                fsmax = FSmin + 1
            End If
            MyPEN = New Pen(Color.Red, 1)
            MyPEN.DashStyle = Drawing2D.DashStyle.Dash
            For i = 0 To IMAX
                If S(i).Property1(0) > 0 Then
                    ' The factor is 1 for the lowest value and 0 for the highest. In the example
                    ' range, a line at 1.75 gets 0.5. Lines with a value of 0 or below are never
                    ' drawn.
                    myfact = 1 - (S(i).Property1(0) - FSmin) / (fsmax - FSmin)
                    MyPEN.Color = interpolatedColor(myfact)
                    S(i).Draw(g, CInt(Xo), CInt(Yo), MyG, MyPEN)
                End If
            Next i
fine:
            ' On Error jumps here on any failure; MyPEN may still be Nothing if the failure came
            ' before it was created.
            If MyPEN IsNot Nothing Then MyPEN.Dispose()
        End Sub
        Sub Draw_SlipSurfaceMSE(ByRef g As Graphics, ByRef s As SlidingSurface,
                             ByRef MyG As GraphSetting,
                             ByVal Xo As Double, ByVal Yo As Double)
            Dim myColor(4) As Color
            myColor(0) = Color.Red
            myColor(1) = Color.Orange
            myColor(2) = Color.Yellow
            myColor(3) = Color.Green
            myColor(4) = Color.Blue
            ' FSrot 0 maps to factor 0 and FSrot 1.5 maps to 1, the same mapping the legend uses.
            ' Alpha 125 draws the surface half transparent.
            Dim factMYC As Double = s.FSrot / 1.5
            Dim MyPEN As New Pen(Color.FromArgb(125, interpolatedColor(factMYC, myColor)))
            Draw_SlipSurface(g, s, MyG, Xo, Yo, MyPEN)
            MyPEN.Dispose()
        End Sub

        ''' <summary>
        ''' Draws a vertical legend of 15 rows covering 0 to 1.5 in steps of 0.1, coloured with the
        ''' same five-colour scale as Draw_SlipSurfaceMSE.
        ''' </summary>
        Shared Sub DrawShadeMeasureWithInterColorUpperLimit1(ByRef g As Graphics, ByRef MyX As Integer, ByRef MyY As Integer, ByRef MyW As Integer, ByRef MyH As Integer, ByRef myTitle As String, ByRef MyFont As Font)
            Dim MyPEN As New Pen(Color.Black)
            Dim MyBRUSH As New SolidBrush(Color.Red)
            Dim MyBRUSHt As New SolidBrush(Color.Black)

            Dim MyString As String
            Dim i As Integer
            Dim LL, LR, Myx2, MyXlabel, MyYrow, MyH2, MyDeltaX, MyDeltaX2 As Integer
            Dim myval As Double
            Dim max As Double = 1.5
            Dim min As Double
            Dim UpperLim As Double
            Dim Delta As Double

            min = 0
            'ATTENTION CHOSE MIN TO X TO GET STANDARD Value
            UpperLim = Math.Min(max, 1.5)
            Delta = 0.1
            Dim ddd As Integer = CInt((UpperLim - min) / Delta)

            Try
                LL = ddd
                Myx2 = MyX
                LR = MyW
                ' The labels stand 5 px right of the bar.
                MyXlabel = MyX + MyW + 5
                ' The row height is MyH/15 rounded. When rows are under 15 px, labels go on every
                ' MyDeltaX-th row, capped at 2. For example, MyH=150 gives 10 px rows, and
                ' 15/10=1.5 rounds to 2, so every other row is labelled.
                MyH2 = CInt(MyH / LL)
                MyDeltaX = 1
                If MyH2 < 15 Then
                    MyDeltaX = CInt(Math.Min(2, 15 / MyH2))
                End If

                ' The counter starts one below MyDeltaX, so the very first row is always labelled.
                MyDeltaX2 = MyDeltaX - 1
                'CREATES THE SOIL COLORED BAR
                ' Same a led
                Dim myColor(4) As Color
                myColor(0) = Color.Red
                myColor(1) = Color.Orange
                myColor(2) = Color.Yellow
                myColor(3) = Color.Green
                myColor(4) = Color.Blue
                For i = 0 To LL - 1
                    myval = Round(min + i * Delta, 2)
                    ' Each row gets a new brush, and the previous one is disposed of first so no
                    ' brush is leaked.
                    Dim factMYC As Double = myval / 1.5
                    MyBRUSH.Dispose()
                    MyBRUSH = New SolidBrush(Color.FromArgb(125, interpolatedColor(factMYC, myColor)))
                    MyYrow = MyY + MyH2 * i
                    g.FillRectangle(MyBRUSH, Myx2, MyYrow, LR, MyH2)
                    g.DrawRectangle(MyPEN, Myx2, MyYrow, LR, MyH2)
                    MyString = CStr(Round(min + i * Delta, 2))
                    MyDeltaX2 = MyDeltaX2 + 1
                    If MyDeltaX2 = MyDeltaX Then
                        g.DrawString(MyString, MyFont, MyBRUSHt, MyXlabel, MyYrow - 5)
                        g.DrawLine(MyPEN, Myx2 + LR, MyYrow, Myx2 + LR + 5, MyYrow)
                        MyDeltaX2 = 0
                    End If
                Next i
                'WRITES THE SOIL N NUMBER
                If max <= 1.4 Then
                    MyString = CStr(Round(UpperLim, 2))
                Else
                    ' Because max is fixed at 1.5, the bottom label always comes from this branch.
                    MyString = "<=" & CStr(Round(max, 2))
                End If
                g.DrawString(MyString, MyFont, MyBRUSHt, MyXlabel, MyY + MyH - 5)
                'W
                g.DrawString(myTitle, MyFont, MyBRUSHt, MyX - 5, MyY - 20)
            Catch ex As Exception
            End Try
            MyBRUSH.Dispose() : MyBRUSHt.Dispose() : MyPEN.Dispose()
        End Sub
        Sub Draw_SlipSurfaceMSE_Box()

        End Sub


        ''' <summary>
        ''' S2 is ByRef, so a caller passing Nothing gets back a newly created surface.
        ''' </summary>
        Sub CopyTo(ByRef S2 As SlidingSurface)
            If S2 Is Nothing Then S2 = New SlidingSurface
            S2.YlimMIN = YlimMIN
            S2.YlimMax = YlimMax

            S2.FSrot = FSrot
            S2.FSrotExists = FSrotExists
            S2.FSx = FSx
            S2.Mexternal = Mexternal
            S2.MexternalLOADS = MexternalLOADS
            S2.MexternalEQK = MexternalEQK
            S2.MexternalWalls = MexternalWalls
            S2.MexternalSupports = MexternalSupports
            S2.MexternalVerticalEndsDR = MexternalVerticalEndsDR
            S2.MexternalVerticalEndsRES = MexternalVerticalEndsRES
            S2.SUM_DE = SUM_DE

            S2.R = R
            S2.Act_Angle = Act_Angle
            S2.Pas_Angle = Pas_Angle
            S2.BLK1 = BLK1
            S2.BLK2 = BLK2
            S2.Zcrack = Zcrack
            S2.TypeDescribe = TypeDescribe
            S2.OptionIncludeWaterOnSides = OptionIncludeWaterOnSides
            S2.OptionIncludeMomentsOnLoads = OptionIncludeMomentsOnLoads
            S2.OptionCalculateExternalMoments = OptionCalculateExternalMoments
            S2.SoilNailMobFactor = SoilNailMobFactor

            Dim i As Integer
            Dim imax As Integer
            Try
                imax = -1
                If NailForces IsNot Nothing Then imax = NailForces.GetUpperBound(0)
            Catch ex As Exception
            End Try
            ' The target's nail arrays are sized from NailForces alone, so every other source nail
            ' array must have at least as many elements.
            If imax >= 0 Then

                ReDim S2.NailForcesMOB(imax)
                ReDim S2.NailForces(imax)
                ReDim S2.NailIint(imax)
                ReDim S2.NailXint(imax)
                ReDim S2.NailZint(imax)
                ReDim S2.NailT(imax)
                ' NailTC has five rows per nail, and each row is copied separately.
                ReDim S2.NailTC(4, imax)
                For i = 0 To imax
                    S2.NailForces(i) = NailForces(i)
                    S2.NailForcesMOB(i) = NailForcesMOB(i)
                    S2.NailIint(i) = NailIint(i)
                    S2.NailXint(i) = NailXint(i)
                    S2.NailZint(i) = NailZint(i)
                    S2.NailT(i) = NailT(i)
                    S2.NailTC(0, i) = NailTC(0, i)
                    S2.NailTC(1, i) = NailTC(1, i)
                    S2.NailTC(2, i) = NailTC(2, i)
                    S2.NailTC(3, i) = NailTC(3, i)
                    S2.NailTC(4, i) = NailTC(4, i)
                Next i
            Else
                ' With no nail forces, the target's nail arrays are cleared so that no earlier
                ' results are left behind.
                S2.NailForcesMOB = Nothing
                S2.NailForces = Nothing
                S2.NailIint = Nothing
                S2.NailXint = Nothing
                S2.NailZint = Nothing
                S2.NailT = Nothing
                S2.NailTC = Nothing
            End If
            Try
                imax = -1
                If SoilRForces IsNot Nothing Then imax = SoilRForces.GetUpperBound(0)
            Catch ex As Exception
                imax = -1
            End Try
            If imax >= 0 Then
                ReDim S2.SoilRForces(imax)
                ReDim S2.SoilRIint(imax)
                ReDim S2.SoilRXint(imax)
                ReDim S2.SoilRZint(imax)
                For i = 0 To imax
                    S2.SoilRForces(i) = SoilRForces(i)
                    S2.SoilRIint(i) = SoilRIint(i)
                    S2.SoilRXint(i) = SoilRXint(i)
                    S2.SoilRZint(i) = SoilRZint(i)
                Next i
            Else
                S2.SoilRForces = Nothing
                S2.SoilRIint = Nothing
                S2.SoilRXint = Nothing
                S2.SoilRZint = Nothing
            End If
            Try
                ' With no source mass line, the target keeps its line object but has its points
                ' cleared. Otherwise it gets a new SurfaceLine filled through SurfaceLine.Copy.
                If SoilNailMassLine Is Nothing Then
                    If S2.SoilNailMassLine IsNot Nothing Then
                        S2.SoilNailMassLine.PT = Nothing
                    End If
                Else
                    S2.SoilNailMassLine = New SurfaceLine
                    SoilNailMassLine.Copy(SoilNailMassLine, S2.SoilNailMassLine)
                End If
            Catch
            End Try
        End Sub

    End Class

End Module
End Namespace
