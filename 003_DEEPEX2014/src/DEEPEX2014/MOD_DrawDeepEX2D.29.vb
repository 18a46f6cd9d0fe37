' Draws 2D result diagrams for a design section onto a GDI+ Graphics surface: wall shear and
' moment stress-check ratio plots, tunnel settlement and horizontal displacement profiles, and the
' wale beams and soil nail facings, which each draw themselves. The four diagram routines map
' model coordinates to pixels as Xo + (x - Xmin) * ScaleX and Yo + (Ymax - z) * ScaleY from the
' GraphSetting, and draw only when ReverseY is True. They read module-level state such as
' Show_MinMax and DrawResultsSettings. Pens, brushes, fonts and paths made in a call are disposed
' before it returns.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
Partial Public Class DrawDeepEX2D


    ''' <summary>
    ''' Collects the shear stress-check ratios of stage MyN into a one-column matrix and hands it,
    ''' with the wall elevations RES.EL and x positions RES.x, to Draw_NewSinglePointGraph, styled
    ''' by DrawResultsSettings(32).
    ''' </summary>
    Public Shared Sub Draw_WallShearRatioDiagram(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As MOD_WallResults.WallResults, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef ShowStressC As Boolean, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As System.Drawing.Font)
        Dim I As Integer
        Dim Pe1 As New Pen(Color.Black)
        Pe1.Width = 2
        Dim A, B As New SolidBrush(Color.Black)
        Dim pnt, pnt0, Pnt1 As Point
        Dim XMove = MyG.ScaleX
        Dim YMove = MyG.ScaleY
        Dim ST As String
        Dim SB As New SolidBrush(Color.Blue)
        Dim FNT As Integer = 3

        ' When ReverseY is False nothing is drawn, but the GDI objects are still disposed below.
        If MyG.ReverseY = True Then
            ST = " "
            ' Rows match StressCheckV and there is one column, because the graph routine takes a
            ' matrix; rows that are skipped keep the Double default of 0.
            Dim AR(MyWW.RES.StressCheckV.GetUpperBound(0), 0) As Double

            For I = 0 To MyWW.RES.StressCheckV.GetUpperBound(0)


                If MyWW.RES.DoNotUseBaseWall(I, MyN) = True Then Continue For

                AR(I, 0) = MyWW.RES.StressCheckV(I, MyN)

            Next


            ' DrawResultsSettings(28) and (8) give the custom type and fill brush, the same ones
            ' the moment diagram uses, so both plots look alike.
            MODgraphs.Draw_NewSinglePointGraph(g, 0, AR, MyWW.RES.EL, 1.0#, MyG, DrawResultsSettings(32), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, ST, DrawResultsSettings(28).CustomType, DrawResultsSettings(8).MyFillBrush, False, MyGS, FNT, MyFont)


        End If
        Pe1.Dispose() : A.Dispose() : B.Dispose() : SB.Dispose()

    End Sub

    ''' <summary>
    ''' Does the same as the shear diagram but with the moment ratios StressCheckM and the style
    ''' DrawResultsSettings(31).
    ''' </summary>
    Public Shared Sub Draw_WallMomentRatioDiagram(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As MOD_WallResults.WallResults, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef ShowStressC As Boolean, ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As System.Drawing.Font)
        Dim I As Integer
        Dim Pe1 As New Pen(Color.Black)
        Pe1.Width = 2
        Dim A, B As New SolidBrush(Color.Black)
        Dim pnt, pnt0, Pnt1 As Point
        Dim XMove = MyG.ScaleX
        Dim YMove = MyG.ScaleY
        Dim ST As String
        Dim SB As New SolidBrush(Color.Blue)
        Dim FNT As Integer = 3
        If MyG.ReverseY = True Then
            ST = " "

            Dim AR(MyWW.RES.StressCheckM.GetUpperBound(0), 0) As Double

            ' The loop bound comes from RES.M while AR is sized from StressCheckM, so RES.M must
            ' not have more rows than StressCheckM or AR(I, 0) goes out of range.
            For I = 0 To MyWW.RES.M.GetUpperBound(0)

                If MyWW.RES.DoNotUseBaseWall(I, MyN) = True Then Continue For

                AR(I, 0) = MyWW.RES.StressCheckM(I, MyN)
            Next

            MODgraphs.Draw_NewSinglePointGraph(g, 0, AR, MyWW.RES.EL, 1.0#, MyG, DrawResultsSettings(31), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, ST, DrawResultsSettings(28).CustomType, DrawResultsSettings(8).MyFillBrush, False, MyGS, FNT, MyFont)

        End If
        Pe1.Dispose() : A.Dispose() : B.Dispose() : SB.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the settlement profile for stage MyN: an optional dashed blue line from ELw, then a
    ''' translucent green band between the ground line (P.Z) and the same line shifted by the
    ''' settlement P.Y, labelled at its largest value.
    ''' </summary>
    Public Shared Sub Draw_TunnelSettlements(ByRef g As Graphics, ByVal MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyI As MODprojectInfo.ProjectInformation)

        Dim ts As MOD_TunnelSettlementCalcs.TunnelSettlementResults2D = MOD_TunnelSettlementCalcs.TunnelSettlementResults2D.GetObjectForStage(DS.TunnelSettlementResults, MyN)
        If ts Is Nothing Then Return

        Dim I, I2, Y, X As Integer


        Dim TP1 As New Pen(Color.DarkGray)
        TP1.Width = 3
        Dim P1, P2 As Point

        Dim FNT As New Font("Arial", 8, FontStyle.Regular)
        Dim FB1 As New SolidBrush(Color.Black)
        Dim FB2 As New SolidBrush(Color.Black)
        Dim XScale As Double = MyG.ScaleX
        Dim YScale As Double = MyG.ScaleY
        If MyG.ReverseY = True Then

            'Plot Existing ELD
            'Existing ELD
            If ts IsNot Nothing Then
                ' AddLines needs at least two points, so one ELw value draws nothing.
                If ts.ELw.Count > 1 Then
                    Dim CppW(ts.ELw.Count - 1) As Point
                    ' The loop bound is taken from P, not ELw, so both lists must hold the same
                    ' number of points.
                    Dim ELCountW As Integer = ts.P.Count - 1
                    Dim pthW As New GraphicsPath
                    For I = 0 To ELCountW
                        ' Higher values map higher on screen; with Yo = 50, Ymax = 10, value 4 and
                        ' YScale 20 the pixel Y is 50 + 6 * 20 = 170.
                        CppW(I).Y = Yo + (MyG.Ymax - ts.ELw(I)) * YScale
                        CppW(I).X = Xo + (ts.P(I).X - MyG.Xmin) * XScale
                    Next
                    pthW.AddLines(CppW)
                    Dim Pew As Pen
                    Pew = New Pen(Brushes.Blue)
                    Pew.DashStyle = DashStyle.Dash
                    g.DrawPath(Pew, pthW)
                    Pew.Dispose() : pthW.Dispose()
                End If
            End If

            ' Both extremes start at zero, so MaxDX stays 0 unless some P.Y is positive, and MinDX
            ' stays 0 unless some P.Y is negative.
            Dim MaxDX As Double = 0.0#
            Dim MinDX As Double = 0.0#
            Dim MaxI As Integer = 0
            Dim MinI As Integer = 0
            For I = 0 To ts.P.Count - 1
                If ts.P(I).Y > MaxDX Then
                    MaxDX = ts.P(I).Y
                    MaxI = I
                End If
                If ts.P(I).Y < MinDX Then
                    MinDX = ts.P(I).Y
                    MinI = I
                End If
            Next

            ' With no positive settlement there is nothing to scale, and returning here also keeps
            ' the auto scale below from dividing by zero.
            If MaxDX = 0.0# Then
                TP1.Dispose() : FNT.Dispose() : FB1.Dispose() : FB2.Dispose()
                Return
            End If
            ' A negative SCLDraw asks for an automatic scale that draws the largest settlement as
            ' 10% of the graph height; with Ymax - Ymin = 20, YScale 15 and MaxDX 0.05, SCLDraw =
            ' 0.1 * 300 / 0.05 = 600 px per unit, a 30 px offset.
            If SCLDraw < 0.0# Then SCLDraw = 0.1 * (MyG.Ymax - MyG.Ymin) * YScale / MaxDX

            Dim Pth As New GraphicsPath
            Dim Cpp((ts.P.Count - 1)) As Point

            ' The ground points are added last to first so that the displaced points, added first
            ' to last, close the outline into one ring.
            Dim J As Integer = ts.P.Count - 1
            For I = J To 0 Step -1
                Cpp(J - I).Y = Yo + (MyG.Ymax - ts.P(I).Z) * YScale
                Cpp(J - I).X = Xo + (ts.P(I).X - MyG.Xmin) * XScale
            Next
            Pth.AddLines(Cpp)


            For I = 0 To ts.P.Count - 1
                ' Adding the offset moves points down the screen, so positive settlement is drawn
                ' below the ground line.
                Cpp(I).Y = Yo + (MyG.Ymax - ts.P(I).Z) * YScale + ts.P(I).Y * SCLDraw
                Cpp(I).X = Xo + (ts.P(I).X - MyG.Xmin) * XScale
            Next

            ' POINT CURVE----------------------------

            Pth.AddLines(Cpp)
            Pth.CloseFigure()
            ' An alpha of 125 keeps the band half transparent so lines drawn earlier stay visible.
            Dim BrshEL As New System.Drawing.SolidBrush(Color.FromArgb(125, Color.LightGreen))

            g.FillPath(BrshEL, Pth)
            g.DrawPath(Pens.Black, Pth)
            BrshEL.Dispose() : Pth.Dispose()
            ' The label sits 10 px left of and 3 px below the point of largest settlement, rounded
            ' to 2 decimals and followed by the unit MyI.UnitD.
            If Show_MinMax Then
                If System.Math.Abs(MaxDX) > 0.0# Then
                    Dim T As String = MyI.UnitD
                    FB1.Color = Color.Red
                    Y = Yo + (MyG.Ymax - ts.P(MaxI).Z) * YScale + MaxDX * SCLDraw
                    X = Xo + (ts.P(MaxI).X - MyG.Xmin) * XScale
                    g.DrawString(Math.Round(MaxDX, 2) & " " & T, FNT, FB1, CSng(X - 10), CSng(Y + 3))
                End If
            End If

        End If
        TP1.Dispose() : FNT.Dispose() : FB1.Dispose() : FB2.Dispose()
    End Sub


    ''' <summary>
    ''' Draws the horizontal displacement DXPT along the same ground line as the settlement plot, as
    ''' a translucent orange-red band, and labels both the largest and the smallest value.
    ''' </summary>
    Public Shared Sub Draw_TunnelSettlementDX(ByRef g As Graphics, ByVal MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyI As MODprojectInfo.ProjectInformation)

        Dim ts As MOD_TunnelSettlementCalcs.TunnelSettlementResults2D = MOD_TunnelSettlementCalcs.TunnelSettlementResults2D.GetObjectForStage(DS.TunnelSettlementResults, MyN)
        If ts Is Nothing Then Return


        Dim I, I2, Y, X As Integer


        Dim TP1 As New Pen(Color.DarkGray)
        TP1.Width = 3
        Dim P1, P2 As Point

        Dim FNT As New Font("Arial", 8, FontStyle.Regular)
        Dim FB1 As New SolidBrush(Color.Black)
        Dim FB2 As New SolidBrush(Color.Black)
        Dim XScale As Double = MyG.ScaleX
        Dim YScale As Double = MyG.ScaleY
        If MyG.ReverseY = True Then

            Dim MaxDX As Double = 0.0#
            Dim MinDX As Double = 0.0#
            Dim MaxI As Integer = 0
            Dim MinI As Integer = 0
            For I = 0 To ts.P.Count - 1
                If ts.DXPT(I) > MaxDX Then
                    MaxDX = ts.DXPT(I)
                    MaxI = I
                End If
                If ts.DXPT(I) < MinDX Then
                    MinDX = ts.DXPT(I)
                    MinI = I
                End If
            Next

            ' Only a positive maximum allows drawing, so a profile whose DXPT values are all zero
            ' or negative returns here.
            If MaxDX = 0.0# Then
                TP1.Dispose() : FNT.Dispose() : FB1.Dispose() : FB2.Dispose()
                Return
            End If
            ' The automatic scale uses the positive maximum only; the same 10%-of-height rule
            ' applies as in the settlement plot.
            If SCLDraw < 0.0# Then SCLDraw = 0.1 * (MyG.Ymax - MyG.Ymin) * YScale / MaxDX

            Dim Pth As New GraphicsPath
            Dim Cpp((ts.P.Count - 1)) As Point

            Dim J As Integer = ts.P.Count - 1
            For I = J To 0 Step -1
                Cpp(J - I).Y = Yo + (MyG.Ymax - ts.P(I).Z) * YScale
                Cpp(J - I).X = Xo + (ts.P(I).X - MyG.Xmin) * XScale
            Next
            Pth.AddLines(Cpp)


            For I = 0 To ts.P.Count - 1
                ' The offset is subtracted, so positive DXPT is drawn above the ground line, the
                ' opposite way to settlement.
                Cpp(I).Y = Yo + (MyG.Ymax - ts.P(I).Z) * YScale - ts.DXPT(I) * SCLDraw
                Cpp(I).X = Xo + (ts.P(I).X - MyG.Xmin) * XScale
            Next

            ' POINT CURVE----------------------------

            Pth.AddLines(Cpp)
            Pth.CloseFigure()
            Dim BrshEL As New System.Drawing.SolidBrush(Color.FromArgb(125, Color.OrangeRed))

            g.FillPath(BrshEL, Pth)
            g.DrawPath(Pens.Black, Pth)
            BrshEL.Dispose() : Pth.Dispose()

            If Show_MinMax Then
                If System.Math.Abs(MaxDX) > 0.0# Then


                    Dim T As String = MyI.UnitD
                    FB1.Color = Color.Red
                    Y = Yo + (MyG.Ymax - ts.P(MaxI).Z) * YScale - MaxDX * SCLDraw
                    X = Xo + (ts.P(MaxI).X - MyG.Xmin) * XScale
                    g.DrawString(Mod_Math.GREEK_DELTA & ".x= " & Math.Round(MaxDX, 2) & " " & T, FNT, FB1, CSng(X - 10), CSng(Y + 3))


                End If

                ' The minimum label is written only when some DXPT is negative; it is placed with
                ' the same offset rule, so it lands on the curve below the ground line.
                If System.Math.Abs(MinDX) > 0.0# Then


                    Dim T As String = MyI.UnitD
                    FB1.Color = Color.Red
                    Y = Yo + (MyG.Ymax - ts.P(MinI).Z) * YScale - MinDX * SCLDraw
                    X = Xo + (ts.P(MinI).X - MyG.Xmin) * XScale
                    g.DrawString(Mod_Math.GREEK_DELTA & ".x= " & Math.Round(MinDX, 2) & " " & T, FNT, FB1, CSng(X - 10), CSng(Y + 3))


                End If
            End If

        End If
        TP1.Dispose() : FNT.Dispose() : FB1.Dispose() : FB2.Dispose()
    End Sub


    ''' <summary>
    ''' Has each wale beam draw itself, passing the pixel scale and the waler section libraries held
    ''' by P3.
    ''' </summary>
    Public Shared Sub Draw_WaleBeams(ByRef g As Graphics,
                                     ByRef DS As MOD_DesignSectionClass.DesignSection,
         ByRef MyG As MODgraphs.GraphSetting,
    ByRef Xo As Integer,
       ByRef Zo As Integer,
        ByRef MyN As Integer,
        ByRef ShowStressCheckB As Boolean,
        ByRef ShowStressCheckMaxB As Boolean,
        ByRef ShowStressCheckGlobalB As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        ' Any runtime error jumps to L0, so a failure on one beam silently skips the beams after
        ' it.
        On Error GoTo L0


        ' With no wale beams there is nothing to draw.
        If DS.WaleBeams.Count = 0 Then Exit Sub
        Dim I As Integer, I2 As Integer
        ' The beam scale combines the horizontal pixel scale with the ConvDX factor from the
        ' project info.
        Dim SCLDraw As Double = MyG.ScaleX * DS.ProjectInfo.ConvDX
        For I = 0 To DS.WaleBeams.Count - 1
            DS.WaleBeams(I).Draw(g, MyG, SCLDraw, MyG.ScaleX, Xo, Zo, P3.WaleSections, DS, MyN, ShowStressCheckB, ShowStressCheckMaxB, ShowStressCheckGlobalB, P3.HydraulicWalers, P3.TimberWalerSections)

        Next
L0:
    End Sub

    ''' <summary>
    ''' Has each soil nail facing draw itself for stage MyN with the given display options.
    ''' </summary>
    Public Shared Sub DrawSoilNailFacings(ByRef DS As MOD_DesignSectionClass.DesignSection,
                                          ByRef MyN As Integer,
                                          ByRef g As Graphics,
                                          ByVal Xo As Integer,
                                          ByVal Yo As Integer,
                                          ByRef MyG As MODgraphs.GraphSetting,
                                           ByVal MyI As MODprojectInfo.ProjectInformation,
                                          ByRef ShowTransparentB As Boolean,
                                          ByRef TranLevel As Integer,
                                          ByRef ShowStressCheckB As Boolean,
                                          ByRef ResultOptionB As Integer,
                                          ByRef MyFont As Font,
                                          ByRef p3 As MOD_3D_Project.Project3D_Deep)
        ' With no facings the method returns before entering the loop.
        If DS.SoilNailFacings.Count = 0 Then Exit Sub
        ' The Try wraps the whole loop, so an exception from one facing ends drawing for the rest
        ' and is dropped without any message.
        Try


            Dim I As Integer
            For I = 0 To DS.SoilNailFacings.Count - 1

                DS.SoilNailFacings(I).Draw(g, MyN, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, p3)


            Next

        Catch ex As Exception

        End Try

    End Sub



End Class 'end drawDeepEX2D
End Module
End Namespace
