' Draws the moment and shear diagrams of a support member onto a GDI+ Graphics, with values per
' unit width, and draws the fixed and spring support symbols in the 2D view. One routine builds
' nine diagram stations from stored end and midspan values. The other reads a variable number of
' stations from the FEM result set. Both put the stations on screen with the GraphSetting scales
' and the Xo, Yo offsets, then draw a closed polyline off a baseline at the support elevation,
' adding value labels when the shared Show_MinMax flag is set. The symbol routines place the
' support point through the reversible axis mapping and grey it out when the support is inactive
' in the given stage.
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_ConcreteSections
Imports System.Linq
Imports DeepEx2.DEEPEX2014.MOD_Plates
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBand
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D

    Partial Public Class DrawDeepEX2D
        ''' <summary>
        ''' Builds a nine-point diagram (IE = 8 intervals) for result set MyN from the stored end
        ''' shears, end moments and midspan moment, and draws moments scaled by SCLLOAD and shears
        ''' scaled by SCLshear. Supports with UseCustomUnbraced set return without drawing anything.
        ''' </summary>
        Public Shared Sub DrawFloorSlabMoments(ByRef g As Graphics, ByRef S As ConcreteSection, ByRef SP As Support, ByRef MyN As Integer,
                              ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, SCLLOAD As Double, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean,
                              ByRef ResultOptionB As Integer, ByRef MyFont As Font, ByRef OptionShowMoments As Boolean, ByRef OptionShowShears As Boolean, ByRef SCLshear As Double)
            Dim brushfaceR As New SolidBrush(Color.Black)
            Dim brushfaceC As New SolidBrush(Color.Black)
            Dim MyPenN As New Pen(Color.DarkGreen)
            Dim MyPenV As New Pen(Color.DarkBlue)
            Dim RH As Double
            Dim Mc, Str As String
            Dim Scx As Double = MyG.ScaleX
            Dim Scy As Double = MyG.ScaleY
            Dim ConvL As Double = 12
            If MyI.UnitSystem >= 2 Then ConvL = MyI.ConvLD
            Dim Mm, Mf, Vs1, Vs2 As Double, Vv, WH As Double
            Dim IE, I As Integer
            Dim a(), F(), cq() As Double
            Dim M1, M2, xm As Double
            Dim X1, X2, Y1, Y2 As Integer
            Dim Ap, Bp As Integer
            ' Xq1 and Xq2 are the left and right end shears, and Mm, Mf and WH are the end and
            ' midspan moments, all divided by the spacing SP.S to give values per unit width.
            Dim Xq1 As Double = SP.VL(MyN) / SP.S
            Dim Xq2 As Double = SP.VR(MyN) / SP.S
            Mm = (SP.ML(MyN) / SP.S)
            Mf = (SP.MR(MyN) / SP.S)
            WH = (SP.M(MyN) / SP.S)
            ' With MomentEffective at 0 the end moments are dropped, so the span is handled as
            ' simply supported and carries only the midspan moment WH.
            If SP.MomentEffective = 0 Then Mm = 0 : Mf = 0
            If SP.UseCustomUnbraced = False Then
                ' With end moments in use, the uniform load per length Vs1 is the sum of the two
                ' end shears divided by the free length.
                Vs1 = (Xq1 + Xq2) / SP.Lfree
                If SP.MomentEffective = 0 Then
                    ' Without end moments the load is found from WH = Vs1·Lfree²/8, and each end
                    ' shear is half the total load. For example, WH = 10 and Lfree = 4 give Vs1 =
                    ' 5 and Xq1 = Xq2 = 10.
                    Vs1 = 8 * WH / SP.Lfree ^ 2
                    Xq1 = Vs1 * SP.Lfree / 2
                    Xq2 = Xq1
                    ' For Angle 0 the end shear is negated (-10 in the example), so its sign
                    ' matches the negative step RH used below.
                    If SP.Angle = 0 Then
                        Vs1 = 8 * WH / SP.Lfree ^ 2
                        Xq1 = -Vs1 * SP.Lfree / 2
                        Xq2 = Xq1
                    End If
                End If
                IE = 8
                xm = SP.X
                ReDim a(IE), F(IE), cq(IE)
                ' RH is one eighth of the free length projected on X, and it is negative, so the
                ' stations run from SP.X toward smaller X. With Lfree = 4 and Angle 0, RH = -0.5
                ' and a(8) = SP.X - 4.
                RH = -SP.Lfree * Math.Cos(SP.Angle * Math.PI / 180) / IE
                For I = 0 To IE
                    a(I) = SP.X + RH * I
                    ' Shear is linear and moment parabolic in the signed offset RH·I. In the
                    ' example, cq runs from -10 at a(0) to +10 at a(8), and F(4) = (-20 +
                    ' 10)·(-2)/2 = 10 = WH while F(8) = 0.
                    cq(I) = Xq1 - Vs1 * RH * I
                    F(I) = Mm + (2 * Xq1 - Vs1 * RH * I) * RH * I / 2
                Next
                ' The last station takes the stored right-end moment instead of the parabola
                ' value, so the diagram ends exactly on MR.
                F(IE) = Mf
                ' xm is the X where the Mc label is centred. It is the mid-point between the ends
                ' when both end moments are zero or when they are equal.
                If Mm = 0 And Mf = 0 Then
                    xm = (a(0) + a(IE)) / 2
                ElseIf Mm <> Mf Then
                    ' For unequal end moments, xm lies a fraction Xq1/(Xq1+Xq2) of Lfree along the
                    ' member, projected on X. For example, Xq1 = 6, Xq2 = 2 and Lfree = 4 place it
                    ' 3 along. The matching station is then moved there and given the moment WH.
                    xm = Xq1 / (Xq1 + Xq2) * SP.Lfree
                    xm = SP.X - xm * Math.Cos(SP.Angle * Math.PI / 180)
                    For I = 0 To IE - 1
                        ' Both orderings are tested because a() may decrease or increase with I;
                        ' only the first interval that contains xm is changed.
                        If (xm > a(I) And xm <= a(I + 1)) Or (xm < a(I) And xm >= a(I + 1)) Then
                            a(I + 1) = xm
                            F(I + 1) = WH
                            Exit For
                        End If
                    Next
                Else
                    xm = (a(0) + a(IE)) / 2
                End If
            Else
                ' Custom unbraced supports get no diagram, and the pens and brushes are released
                ' before the early exit.
                brushfaceR.Dispose() : brushfaceC.Dispose() : MyPenN.Dispose() : MyPenV.Dispose()
                Exit Sub
            End If
            Dim Zxs As Double
            Zxs = SP.Z
            If OptionShowShears = True Then
                Try
                    ' The baseline is Yo + (Ymax - SP.Z)·Scy, the support elevation. Shear is
                    ' plotted upward, since cq·SCLshear is subtracted. This first line is the
                    ' vertical between the left-end shear point and the baseline.
                    Y1 = Yo + (MyG.Ymax - Zxs) * Scy - cq(0) * SCLshear : X1 = Xo + (a(0) - MyG.Xmin) * Scx : X2 = X1 : Y2 = Yo + (MyG.Ymax - Zxs) * Scy
                    g.DrawLine(MyPenV, X1, Y1, X2, Y2)
                    ' Each pass draws from the previous station to the next and carries the end
                    ' point forward as the next start.
                    For I = 1 To IE
                        Y2 = Yo + (MyG.Ymax - Zxs) * Scy - cq(I) * SCLshear : X2 = Xo + (a(I) - MyG.Xmin) * Scx
                        g.DrawLine(MyPenV, X1, Y1, X2, Y2)
                        X1 = X2 : Y1 = Y2
                    Next
                    ' A closing vertical returns from the last station's value to the baseline.
                    X2 = X1 : Y2 = Yo + (MyG.Ymax - Zxs) * Scy
                    g.DrawLine(MyPenN, X1, Y1, X2, Y2)
                Catch ex As Exception
                End Try
                ' End labels appear only for a nonzero stored end shear. VL sits 20 px above the
                ' left end. VR sits 20 px below the right end and is shifted left by its measured
                ' width (layout width 100), so that it ends at the station.
                If Show_MinMax = True Then
                    Try
                        Dim Np As String = " " & MyI.UnitF & "/" & MyI.UnitL
                        If SP.VL(MyN) <> 0 Then
                            Y1 = Yo + (MyG.Ymax - Zxs) * Scy - cq(0) * SCLshear - 20
                            X1 = Xo + (a(0) - MyG.Xmin) * Scx
                            G.DrawString("VL= " & Math.Round(cq(0), MyI.RoundM) & Np, MyFont, brushfaceC, X1, Y1)
                        End If
                        If SP.VR(MyN) <> 0 Then
                            Y1 = Yo + (MyG.Ymax - Zxs) * Scy - cq(IE) * SCLshear + 20
                            X1 = Xo + (a(IE) - MyG.Xmin) * Scx
                            Mc = "VR= " & Math.Round(cq(IE), MyI.RoundM) & Np
                            X1 -= G.MeasureString(Mc, MyFont, 100).ToSize.Width
                            G.DrawString(Mc, MyFont, brushfaceC, X1, Y1)
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
            If OptionShowMoments = True Then
                Try
                    ' Moments use the same baseline but are plotted downward, since F·SCLLOAD is
                    ' added. The lines follow the same vertical, polyline and closing-vertical
                    ' order as the shear diagram.
                    Y1 = Yo + (MyG.Ymax - Zxs) * Scy + F(0) * SCLLOAD : X1 = Xo + (a(0) - MyG.Xmin) * Scx : X2 = X1 : Y2 = Yo + (MyG.Ymax - Zxs) * Scy
                    g.DrawLine(MyPenN, X1, Y1, X2, Y2)
                    For I = 1 To IE
                        Y2 = Yo + (MyG.Ymax - Zxs) * Scy + F(I) * SCLLOAD : X2 = Xo + (a(I) - MyG.Xmin) * Scx
                        g.DrawLine(MyPenN, X1, Y1, X2, Y2)
                        X1 = X2 : Y1 = Y2
                    Next
                    X2 = X1 : Y2 = Yo + (MyG.Ymax - Zxs) * Scy
                    g.DrawLine(MyPenN, X1, Y1, X2, Y2)
                Catch ex As Exception
                End Try
                If Show_MinMax = True Then
                    Try
                        Dim Np As String = " " & MyI.UnitM & "/" & MyI.UnitL
                        ' The ML and MR labels sit 10 px above their end points, with MR
                        ' right-aligned like VR. When MomentEffective is 0, Mm and Mf are zero, so
                        ' neither label is drawn.
                        If Mm <> 0 Then
                            Y1 = Yo + (MyG.Ymax - Zxs) * Scy + F(0) * SCLLOAD - 10 : X1 = Xo + (a(0) - MyG.Xmin) * Scx
                            G.DrawString("ML= " & Math.Round(Mm, MyI.RoundM) & Np, MyFont, brushfaceC, X1, Y1)
                        End If
                        If Mf <> 0 Then
                            Y1 = Yo + (MyG.Ymax - Zxs) * Scy + F(IE) * SCLLOAD - 10 : X1 = Xo + (a(IE) - MyG.Xmin) * Scx
                            Mc = "MR= " & Math.Round(Mf, MyI.RoundM) & Np
                            X1 -= G.MeasureString(Mc, MyFont, 100).ToSize.Width
                            G.DrawString(Mc, MyFont, brushfaceC, X1, Y1)
                        End If
                        If SP.M(MyN) <> 0 Then
                            WH = (SP.M(MyN) / SP.S)
                            ' The Mc label is centred on xm by subtracting half its measured
                            ' width, and it sits 10 px below the midspan moment point.
                            Y1 = Yo + (MyG.Ymax - Zxs) * Scy + WH * SCLLOAD + 10 : X1 = Xo + (xm - MyG.Xmin) * Scx
                            Mc = "Mc= " & Math.Round(WH, MyI.RoundM) & Np
                            X1 -= G.MeasureString(Mc, MyFont, 100).ToSize.Width / 2
                            G.DrawString(Mc, MyFont, brushfaceC, X1, Y1)
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
            ' The pens and brushes created at the top are disposed on the normal path.
            brushfaceR.Dispose() : brushfaceC.Dispose() : MyPenN.Dispose() : MyPenV.Dispose()
        End Sub
        ''' <summary>
        ''' Draws the same two diagrams from the FEM stations of SP.FEMres(MyN). The station count
        ''' follows Li instead of being fixed at eight, and each segment uses separate values at its
        ''' start and end station.
        ''' </summary>
        Public Shared Sub DrawsupportMNQFEM(ByRef g As Graphics, ByRef S As ConcreteSection, ByRef SP As Support, ByRef MyN As Integer,
                              ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, SCLLOAD As Double, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean,
                              ByRef ResultOptionB As Integer, ByRef MyFont As Font, ByRef OptionShowMoments As Boolean, ByRef OptionShowShears As Boolean, ByRef SCLshear As Double)
            Dim brushfaceR As New SolidBrush(Color.Black)
            Dim brushfaceC As New SolidBrush(Color.Black)
            Dim MyPenN As New Pen(Color.DarkGreen)
            Dim MyPenV As New Pen(Color.DarkBlue)
            Dim RH As Double
            Dim Mc, Str As String
            Dim Scx As Double = MyG.ScaleX
            Dim Scy As Double = MyG.ScaleY
            Dim ConvL As Double = 12
            If MyI.UnitSystem >= 2 Then ConvL = MyI.ConvLD
            Dim IE, I As Integer
            Dim Xq(), Zq(), Mm(), Mf(), M(), V2(), V1(), Lt() As Double
            Dim xm, Zxs As Double
            Dim X1, X2, Y1, Y2 As Integer
            Dim Ap, Bp As Integer
            Dim MminX As Double = 0, MminP As Integer = -1
            Dim MmaxX As Double = 0, MmaxP As Integer = -1
            ' IE is the upper bound of Li, so the diagram has IE + 1 stations and IE segments.
            IE = SP.FEMres(MyN).Li.GetUpperBound(0)
            xm = SP.X
            Zxs = SP.Z
            ReDim Xq(IE), Zq(IE), Mm(IE), Mf(IE), M(IE), V2(IE), V1(IE), Lt(IE)
            RH = -SP.Lfree * Math.Cos(SP.Angle * Math.PI / 180) / IE
            For I = 0 To IE
                ' Each station lies Li(I) back along the member from (SP.X, SP.Z) in the direction
                ' of SP.Angle. These coordinates are passed to getQ and getReactionY.
                Xq(I) = SP.X - SP.FEMres(MyN).Li(I) * Math.Cos(RAD(SP.Angle))
                Zq(I) = SP.Z - SP.FEMres(MyN).Li(I) * Math.Sin(RAD(SP.Angle))
                SP.FEMres(MyN).getQ(V2(I), V1(I), Xq(I), Zq(I))
                SP.FEMres(MyN).getReactionY(M(I), Lt(I), Xq(I), Zq(I))
                ' The two shear values returned per station are divided by the spacing S, like
                ' every other plotted value.
                V2(I) /= SP.S : V1(I) /= SP.S
            Next
            ' Mm and Mf both take Mt/S, so the moment line meets itself at every station. MminX
            ' and MmaxX start at 0, so only a negative minimum or a positive maximum is recorded;
            ' otherwise the position stays -1. Strict comparisons keep the first station on ties.
            For I = 0 To SP.FEMres(MyN).Li.GetUpperBound(0)
                Mm(I) = SP.FEMres(MyN).Mt(I) / SP.S
                Mf(I) = SP.FEMres(MyN).Mt(I) / SP.S
                If Mm(I) < MminX Then MminP = I : MminX = Mm(I)
                If Mm(I) > MmaxX Then MmaxP = I : MmaxX = Mm(I)
            Next
            If OptionShowShears = True Then
                Try
                    Y1 = Yo + (MyG.Ymax - Zxs) * Scy : X1 = Xo + (Xq(0) - MyG.Xmin) * Scx : X2 = X1
                    ' The left end starts with a vertical from the baseline up to V1(0).
                    Y2 = Yo + (MyG.Ymax - Zxs) * Scy - V1(0) * SCLshear
                    g.DrawLine(MyPenV, X1, Y1, X2, Y2)
                    For I = 1 To IE
                        Y1 = Yo + (MyG.Ymax - Zxs) * Scy - V1(I - 1) * SCLshear : X1 = Xo + (Xq(I - 1) - MyG.Xmin) * Scx
                        Y2 = Yo + (MyG.Ymax - Zxs) * Scy - V2(I) * SCLshear : X2 = Xo + (Xq(I) - MyG.Xmin) * Scx
                        g.DrawLine(MyPenV, X1, Y1, X2, Y2)
                    Next
                    ' The closing vertical drops from V2(IE) at the last station to the baseline.
                    Y1 = Yo + (MyG.Ymax - Zxs) * Scy - V2(IE) * SCLshear : X1 = Xo + (Xq(IE) - MyG.Xmin) * Scx
                    Y2 = Yo + (MyG.Ymax - Zxs) * Scy : X2 = Xo + (Xq(IE) - MyG.Xmin) * Scx
                    g.DrawLine(MyPenN, X1, Y1, X2, Y2)
                Catch ex As Exception
                End Try
                If Show_MinMax = True Then
                    Try
                        Dim Np As String = " " & MyI.UnitF & "/" & MyI.UnitL
                        ' VL uses V1(0) and VR uses V2(IE), with the same 20 px offsets and right
                        ' alignment as the analytical routine.
                        If V1(0) <> 0 Then
                            Y1 = Yo + (MyG.Ymax - Zxs) * Scy - V1(0) * SCLshear - 20
                            X1 = Xo + (Xq(0) - MyG.Xmin) * Scx
                            G.DrawString("VL= " & Math.Round(V1(0), MyI.RoundM) & Np, MyFont, brushfaceC, X1, Y1)
                        End If
                        If V2(IE) <> 0 Then
                            Y1 = Yo + (MyG.Ymax - Zxs) * Scy - V2(IE) * SCLshear + 20
                            X1 = Xo + (Xq(IE) - MyG.Xmin) * Scx
                            Mc = "VR= " & Math.Round(V2(IE), MyI.RoundM) & Np
                            X1 -= G.MeasureString(Mc, MyFont, 100).ToSize.Width
                            G.DrawString(Mc, MyFont, brushfaceC, X1, Y1)
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
            If OptionShowMoments = True Then
                Try
                    ' Moments follow the same pattern as the shear diagram, with Mf at the start
                    ' and Mm at the end of each segment, plotted downward by SCLLOAD.
                    Y1 = Yo + (MyG.Ymax - Zxs) * Scy : X1 = Xo + (Xq(0) - MyG.Xmin) * Scx : X2 = X1
                    Y2 = Yo + (MyG.Ymax - Zxs) * Scy + Mf(0) * SCLLOAD
                    g.DrawLine(MyPenN, X1, Y1, X2, Y2)
                    For I = 1 To IE
                        Y1 = Yo + (MyG.Ymax - Zxs) * Scy + Mf(I - 1) * SCLLOAD : X1 = Xo + (Xq(I - 1) - MyG.Xmin) * Scx
                        Y2 = Yo + (MyG.Ymax - Zxs) * Scy + Mm(I) * SCLLOAD : X2 = Xo + (Xq(I) - MyG.Xmin) * Scx
                        g.DrawLine(MyPenN, X1, Y1, X2, Y2)
                    Next
                    Y1 = Yo + (MyG.Ymax - Zxs) * Scy + Mm(IE) * SCLLOAD : X1 = Xo + (Xq(IE) - MyG.Xmin) * Scx
                    Y2 = Yo + (MyG.Ymax - Zxs) * Scy : X2 = Xo + (Xq(IE) - MyG.Xmin) * Scx
                    g.DrawLine(MyPenN, X1, Y1, X2, Y2)
                Catch ex As Exception
                End Try
                If Show_MinMax = True Then
                    Try
                        Dim Np As String = " " & MyI.UnitM & "/" & MyI.UnitL
                        If Mf(0) <> 0 Then
                            Y1 = Yo + (MyG.Ymax - Zxs) * Scy + Mf(0) * SCLLOAD - 10 : X1 = Xo + (Xq(0) - MyG.Xmin) * Scx
                            G.DrawString("ML= " & Math.Round(Mf(0), MyI.RoundM) & Np, MyFont, brushfaceC, X1, Y1)
                        End If
                        If Mm(IE) <> 0 Then
                            Y1 = Yo + (MyG.Ymax - Zxs) * Scy + Mm(IE) * SCLLOAD - 10 : X1 = Xo + (Xq(IE) - MyG.Xmin) * Scx
                            Mc = "MR= " & Math.Round(Mm(IE), MyI.RoundM) & Np
                            X1 -= G.MeasureString(Mc, MyFont, 100).ToSize.Width
                            G.DrawString(Mc, MyFont, brushfaceC, X1, Y1)
                        End If
                        ' Mmin and Mmax are labelled only when they are still nonzero after
                        ' rounding to RoundM decimals and fall on an interior station, because the
                        ' ends already carry ML and MR. A position of -1 or 0 fails the MminP > 0
                        ' test. For example, -0.004 with RoundM = 2 rounds to 0 and is not shown.
                        If Math.Round(MminX, MyI.RoundM) < 0 And MminP > 0 And MminP < IE Then
                            Y1 = Yo + (MyG.Ymax - Zxs) * Scy + MminX * SCLLOAD - 10 : X1 = Xo + (Xq(MminP) - MyG.Xmin) * Scx
                            G.DrawString("Mmin= " & Math.Round(MminX, MyI.RoundM) & Np, MyFont, brushfaceC, X1, Y1)
                        End If
                        If Math.Round(MmaxX, MyI.RoundM) > 0 And MmaxP > 0 And MmaxP < IE Then
                            Y1 = Yo + (MyG.Ymax - Zxs) * Scy + MmaxX * SCLLOAD - 10 : X1 = Xo + (Xq(MmaxP) - MyG.Xmin) * Scx
                            G.DrawString("Mmax= " & Math.Round(MmaxX, MyI.RoundM) & Np, MyFont, brushfaceC, X1, Y1)
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
            ' The pens and brushes are disposed after both diagrams.
            brushfaceR.Dispose() : brushfaceC.Dispose() : MyPenN.Dispose() : MyPenV.Dispose()
        End Sub

        ''' <summary>
        ''' Draws a fixed support as two small filled bars, one on each side of a small circle
        ''' centred on the support point.
        ''' </summary>
        Public Shared Sub DrawFixedSupport(ByRef g As Graphics, ByRef MySP As Support, MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer)
            Dim R1 As Integer = 8
            Dim LL As Integer = R1
            Dim XX As Integer = 18
            Dim YY As Integer = 4
            Dim MyPen As New Pen(Color.DimGray)
            Dim brushface As New SolidBrush(Color.Red)
            Dim Scx As Double = MyG.ScaleX
            Dim Scy As Double = MyG.ScaleY
            Dim Ox, Oy As Integer
            Dim Xmin, Ymin As Double
            ' Each axis honours its Reverse flag: when reversed, the distance is measured from
            ' Xmax or Ymax and the sign is negated.
            If MyG.ReverseX = False Then Ox = 1 : Xmin = MyG.Xmin Else Ox = -1 : Xmin = MyG.Xmax
            If MyG.ReverseY = False Then Oy = 1 : Ymin = MyG.Ymin Else Oy = -1 : Ymin = MyG.Ymax
            MyPen.Width = 1.0
            Dim OC2 As Integer = Xo + (MySP.X - Xmin) * Ox * Scx
            Dim OC3 As Integer = Yo + (MySP.Z - Ymin) * Oy * Scy
            MyPen.Color = Color.DarkBlue
            ' A support that is not active in MyStage is drawn grey in both outline and fill.
            If MySP.IsActive(MyStage) = False Then
                MyPen.Color = Color.DimGray
                brushface.Color = Color.DimGray
            End If
            ' Transparency keeps the RGB values and replaces the alpha with TranLevel.
            ' Color.FromArgb throws when the alpha is outside 0–255.
            If ShowTransparentB = True Then
                MyPen.Color = Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
                brushface.Color = Color.FromArgb(TranLevel, brushface.Color.R, brushface.Color.G, brushface.Color.B)
            End If
            ' Each bar is 9 × 4 px, centred vertically on the point. The left bar spans OC2-14 to
            ' OC2-5 and the right bar starts at OC2+5, which leaves a 10 px gap for the 8 px
            ' circle.
            Dim X1 As Integer = OC2 - XX / 2 - LL / 2 - 1
            Dim Y1 As Integer = OC3 - YY / 2
            Dim X2 As Integer = XX / 2
            Dim Y2 As Integer = YY
            g.FillRectangle(brushface, X1, Y1, X2, Y2)
            g.DrawRectangle(MyPen, X1, Y1, X2, Y2)
            X1 = OC2 + LL / 2 + 1
            Y1 = OC3 - YY / 2
            g.FillRectangle(brushface, X1, Y1, X2, Y2)
            g.DrawRectangle(MyPen, X1, Y1, X2, Y2)
            ' The circle's bounding box is moved up and left by half its diameter, so the circle
            ' is centred on the support point.
            OC2 = OC2 - LL / 2
            OC3 = OC3 - LL / 2
            ' Active supports get a white circle. When transparency is on, that fill stays opaque
            ' while the pen keeps the alpha set above.
            brushface.Color = Color.White
            If MySP.IsActive(MyStage) = False Then
                MyPen.Color = Color.DimGray
                brushface.Color = Color.DimGray
                If ShowTransparentB = True Then
                    MyPen.Color = Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
                    brushface.Color = Color.FromArgb(TranLevel, brushface.Color.R, brushface.Color.G, brushface.Color.B)
                End If
            End If
            g.FillEllipse(brushface, OC2, OC3, R1, R1)
            g.DrawEllipse(MyPen, OC2, OC3, R1, R1)
            MyPen.Dispose() : brushface.Dispose()

        End Sub

        ''' <summary>
        ''' Draws a spring support as a zigzag path ending in a small circle at the support point,
        ''' plus a prestress label when one applies in MyStage.
        ''' </summary>
        Public Shared Sub DrawSpringSupport(ByRef g As Graphics, MySP As Support, MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer)
            Dim R1 As Integer = 8
            Dim LL As Integer = R1
            Dim XX As Integer = 18
            Dim YY As Integer = 4
            Dim MyPen As New Pen(Color.DimGray)
            Dim brushface As New SolidBrush(Color.Red)
            Dim Scx As Double = MyG.ScaleX
            Dim Scy As Double = MyG.ScaleY
            Dim Mc As String
            Dim NpX, NpY As Single
            Dim Ncd As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath()
            Dim Ox, Oy As Integer
            Dim Xmin, Ymin As Double
            If MyG.ReverseX = False Then Ox = 1 : Xmin = MyG.Xmin Else Ox = -1 : Xmin = MyG.Xmax
            If MyG.ReverseY = False Then Oy = 1 : Ymin = MyG.Ymin Else Oy = -1 : Ymin = MyG.Ymax
            MyPen.Width = 1.0
            Dim OC2 As Integer = Xo + (MySP.X - Xmin) * Ox * Scx
            Dim OC3 As Integer = Yo + (MySP.Z - Ymin) * Oy * Scy
            MyPen.Color = Color.DarkBlue
            If MySP.IsActive(MyStage) = False Then
                MyPen.Color = Color.DimGray
                brushface.Color = Color.DimGray
                ' An inactive spring is also dashed. The dash is reset before the circle is drawn.
                MyPen.DashStyle = Drawing2D.DashStyle.Dash
            End If
            If ShowTransparentB = True Then
                MyPen.Color = Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
                brushface.Color = Color.FromArgb(TranLevel, brushface.Color.R, brushface.Color.G, brushface.Color.B)
            End If
            Dim X1, X2 As Integer, Y1, Y2 As Integer, I As Integer, A1 As Double
            ' The zigzag points step 4 px in X. Relative to the support, before rotation, they are
            ' (0,0), (4,4), (8,-4), (12,4), (16,-4), (20,4) and (20,-4).
            Dim Xq(6), Yq(6) As Double
            Xq(0) = OC2 : Yq(0) = OC3
            Xq(1) = Xq(0) + YY : Yq(1) = Yq(0) + YY
            I = 2 : Xq(I) = Xq(I - 1) + YY : Yq(I) = Yq(I - 1) - YY * 2
            I = 3 : Xq(I) = Xq(I - 1) + YY : Yq(I) = Yq(I - 1) + YY * 2
            I = 4 : Xq(I) = Xq(I - 1) + YY : Yq(I) = Yq(I - 1) - YY * 2
            I = 5 : Xq(I) = Xq(I - 1) + YY : Yq(I) = Yq(I - 1) + YY * 2
            I = 6 : Xq(I) = Xq(I - 1) : Yq(I) = Yq(I - 1) - YY * 2
            ' A1 is π minus the support angle in radians, and the points are rotated about the
            ' first point. At Angle 180, A1 is 0 and the zigzag is drawn exactly as built.
            A1 = (Math.PI - MySP.Angle * Math.PI / 180)
            If A1 <> 0 Then Rotate_CoordinatesMult(Xq, Yq, Xq(0), Yq(0), A1)
            I = 0
            ' The six segments between the seven points are added to one path, which is then drawn
            ' in a single call.
            Do
                X1 = Xq(I) : X2 = Xq(I + 1) : Y1 = Yq(I) : Y2 = Yq(I + 1)
                Ncd.AddLine(X1, Y1, X2, Y2)
                I += 1
            Loop While I <= 5
            g.DrawPath(MyPen, Ncd)
            OC2 = OC2 - LL / 2
            OC3 = OC3 - LL / 2
            brushface.Color = Color.White
            ' The dash style goes back to solid so the circle outline is never dashed.
            MyPen.DashStyle = Drawing2D.DashStyle.Solid
            If MySP.IsActive(MyStage) = False Then
                MyPen.Color = Color.DimGray
                brushface.Color = Color.DimGray
                If ShowTransparentB = True Then
                    MyPen.Color = Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
                    brushface.Color = Color.FromArgb(TranLevel, brushface.Color.R, brushface.Color.G, brushface.Color.B)
                End If
            End If
            g.FillEllipse(brushface, OC2, OC3, R1, R1)
            g.DrawEllipse(MyPen, OC2, OC3, R1, R1)
            ' The label shows the stage prestress divided by S, rounded to two decimals and
            ' followed directly by the force-per-length units. For example, Prestress 30 with S =
            ' 2 gives "p 15". It sits 20 px right of the farther of the first two rotated zigzag
            ' points and 10 px above the support point.
            If MySP.IsPrestressed(MyStage) = True Then
                ' The bold font is created for this label only and disposed right after drawing
                ' it.
                Dim MyF As New Font("Arial", 12, FontStyle.Bold)
                Mc = "p " & Math.Round(MySP.Prestress(MyStage) / MySP.S, 2) & MyI.UnitF & "/" & MyI.UnitL
                NpX = Math.Max(Xq(0), Xq(1)) + 20
                NpY = Yq(0) - 10
                brushface.Color = Color.Black
                If ShowTransparentB = True Then
                    brushface.Color = Color.FromArgb(TranLevel, brushface.Color.R, brushface.Color.G, brushface.Color.B)
                End If
                g.DrawString(Mc, MyF, brushface, NpX, NpY)
                MyF.Dispose()
            End If
            ' The path, pen and brush are released at the end.
            Ncd.Dispose() : MyPen.Dispose() : brushface.Dispose()

        End Sub

    End Class

End Module
End Namespace
