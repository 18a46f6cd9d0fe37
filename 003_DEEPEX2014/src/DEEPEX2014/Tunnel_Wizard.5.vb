' Draws a horseshoe tunnel cross-section, with optional excavation split lines and rock bolts,
' from the dimensions typed into the form's text boxes. drawSEMsectionHorseShoe works out the
' total height from crown height, bench height and invert rise, builds the outline as point lists
' through the arc helpers, fills it and adds dimension labels. When the rock bolt box is checked
' it then calls drawrockboltsHorseSHoe. That method re-reads the same text boxes and repeats the
' same height and radius maths, so the two methods must change together. Coordinates are centred
' on height: crown at h0/2, spring line at h0/2 - H, bench foot at h0/2 - H - Hb.
Imports DevExpress.XtraBars.Ribbon.Customization
Imports System.Math

Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_3D_Project.Project3D
Namespace DEEPEX2014
Partial Public Class Tunnel_Wizard
    Inherits System.Windows.Forms.Form

    Public Sub drawSEMsectionHorseShoe(ByRef scale As Double, ByRef graphicssketch As graphicsSketch2D)
        ' Each text box is converted implicitly to Double, so text that is not a number throws
        ' here before anything is drawn.
        Dim W As Double = TXT_SEM_HS_W.Text
        Dim H As Double = TXT_SEM_HS_H.Text
        Dim Wb As Double = TXT_SEM_HS_Wb.Text
        Dim Hb As Double = TXT_SEM_HS_Hb.Text
        Dim Kb As Double = TXT_SEM_HS_Kb.Text
        Dim Ki As Double = TXT_SEM_HS_Ki.Text
        Dim Lrb As Double = TXT_SEM_Lrb.Text
        Dim Hi As Double = 0
        ' Hi is the rise of an invert arc of radius 1/Ki over chord W. For example, Ki 0.1 and W
        ' 12 give 10 - sqrt(100 - 36) = 2. The root is real only while 1/Ki is at least W/2.
        If Ki <> 0 Then Hi = (1 / (Ki) - Math.Sqrt(1 / (Ki ^ 2) - (W / 2) ^ 2))
        Dim h0 As Double = H + Hb + Hi
        Dim skinradius As Double = getRfrom3points(-Wb / 2, 0, 0, H, Wb / 2, 0)
        Dim X1 As New List(Of Double)
        Dim Y1 As New List(Of Double)
        ' The outline runs clockwise: from the left spring point, over the crown to the right
        ' spring point, down the right wall, across the invert and up the left wall.
        X1.Add(-Wb / 2) : Y1.Add(h0 / 2 - H)
        Get3pointArc(X1, Y1, -Wb / 2, h0 / 2 - H, Wb / 2, h0 / 2 - H, 0, h0 / 2)
        ' A positive Kb curves the bench walls with radius 1/Kb; otherwise the right wall is a
        ' straight segment to the bench foot.
        If Kb > 0 Then
            Get2pointRadiusArc(X1, Y1, Wb / 2, h0 / 2 - H, W / 2, h0 / 2 - H - Hb, 1 / Kb, True, False)
        Else
            X1.Add(W / 2) : Y1.Add(h0 / 2 - H - Hb)
        End If
        ' A positive Ki bows the invert with radius 1/Ki between the two bench feet; otherwise the
        ' invert is a straight floor.
        If Ki > 0 Then
            Get2pointRadiusArc(X1, Y1, W / 2, h0 / 2 - H - Hb, -W / 2, h0 / 2 - H - Hb, 1 / Ki, True, False)
        Else
            X1.Add(-W / 2) : Y1.Add(h0 / 2 - H - Hb)
        End If
        ' The left wall arc is added only when it is curved; a straight left wall is left to the
        ' polygon's closing edge.
        If Kb > 0 Then
            Get2pointRadiusArc(X1, Y1, -W / 2, h0 / 2 - H - Hb, -Wb / 2, h0 / 2 - H, 1 / Kb, True, False)
        End If
        Using outline As New Pen(Brushes.Black, 0.1)
            graphicssketch.drawFillPolygon(outline, Brushes.White, X1, Y1, scale, 0, 0)
        End Using
        Dim txt As String
        txt = "W=" & Math.Round(W, GeneralInfo.RoundDX) & GeneralInfo.UnitL
        graphicssketch.drawHorDim(-W / 2, -h0 / 2, W / 2, -h0 / 2, txt, -20 / scale, scale)
        txt = "H=" & Math.Round(h0, GeneralInfo.RoundDX) & GeneralInfo.UnitL
        graphicssketch.drawVertDim(0, -h0 / 2, 0, h0 / 2, txt, 0, scale)
        txt = "Hc=" & Math.Round(H, GeneralInfo.RoundDX) & GeneralInfo.UnitL
        graphicssketch.drawVertDim(0, h0 / 2 - H, 0, h0 / 2, txt, -30 / scale, scale)
        txt = "Hb=" & Math.Round(Hb, GeneralInfo.RoundDX) & GeneralInfo.UnitL
        graphicssketch.drawVertDim(0, h0 / 2 - H - Hb, 0, h0 / 2 - H, txt, -30 / scale, scale)
        If Hi > 0 Then
            txt = "Hi=" & Math.Round(Hi, GeneralInfo.RoundDX) & GeneralInfo.UnitL
            ' The invert rise is dimensioned upward from the lowest point, -h0/2.
            graphicssketch.drawVertDim(0, -h0 / 2, 0, Hi - h0 / 2, txt, -30 / scale, scale)
        End If
        txt = "Wb=" & Math.Round(Wb, GeneralInfo.RoundDX) & GeneralInfo.UnitL
        graphicssketch.drawHorDim(-Wb / 2, h0 / 2 - H, Wb / 2, h0 / 2 - H, txt, 0, scale)
        'Sequential excavation steps:
        If CBX_SEM_SH_ExcSteps.SelectedIndex = 1 Then
            Dim B As New Pen(Brushes.Black, 0.1)
            B.DashStyle = Drawing2D.DashStyle.Dash
            ' Hmax is negative here, so -Hmax is the right edge and the split runs from right to
            ' left.
            Dim Hmax As Double = -Math.Max(W, Wb) / 2
            If TXT_SEM_Seq_s_k1.Text = 0 Then
                graphicssketch.drawline(B, -Hmax, Hmax, h0 / 2 - TXT_SEM_Seq_s_h1.Text, h0 / 2 - TXT_SEM_Seq_s_h1.Text, scale, scale)
            Else
                X1.Clear()
                Y1.Clear()
                X1.Add(-Hmax) : Y1.Add(h0 / 2 - TXT_SEM_Seq_s_h1.Text) 'Initial point
                ' With a non-zero k1 the single split is an arc of radius 1/k1 between the section
                ' edges, h1 below the crown.
                Get2pointRadiusArc(X1, Y1, -Hmax, h0 / 2 - TXT_SEM_Seq_s_h1.Text, Hmax, h0 / 2 - TXT_SEM_Seq_s_h1.Text, 1 / TXT_SEM_Seq_s_k1.Text, True, False)
                graphicssketch.polyline(B, X1, Y1, scale)
            End If
            txt = "h1=" & Math.Round(CDbl(TXT_SEM_Seq_s_h1.Text), GeneralInfo.RoundDX) & GeneralInfo.UnitL
            graphicssketch.drawVertDim(0, h0 / 2 - TXT_SEM_Seq_s_h1.Text, 0, h0 / 2, txt, 50 / scale, scale)
            B.Dispose()
        ElseIf CBX_SEM_SH_ExcSteps.SelectedIndex = 2 Then
            Dim B As New Pen(Brushes.Black, 0.1)
            B.DashStyle = Drawing2D.DashStyle.Dash
            Dim Hmax As Double = Math.Max(W, Wb) / 2
            ' The double split draws two straight lines, h1 and h2 below the crown, with their
            ' dimensions offset so they do not overlap.
            graphicssketch.drawline(B, -Hmax, Hmax, h0 / 2 - TXT_SEM_Seq_d_h1.Text, h0 / 2 - TXT_SEM_Seq_d_h1.Text, scale, scale)
            txt = "h1=" & Math.Round(CDbl(TXT_SEM_Seq_d_h1.Text), GeneralInfo.RoundDX) & GeneralInfo.UnitL
            graphicssketch.drawVertDim(0, h0 / 2 - TXT_SEM_Seq_d_h1.Text, 0, h0 / 2, txt, 50 / scale, scale)
            Hmax = Math.Max(W, Wb) / 2
            graphicssketch.drawline(B, -Hmax, Hmax, h0 / 2 - TXT_SEM_Seq_d_h2.Text, h0 / 2 - TXT_SEM_Seq_d_h2.Text, scale, scale)
            txt = "h2=" & Math.Round(CDbl(TXT_SEM_Seq_d_h2.Text), GeneralInfo.RoundDX) & GeneralInfo.UnitL
            graphicssketch.drawVertDim(0, h0 / 2 - TXT_SEM_Seq_d_h2.Text, 0, h0 / 2, txt, 80 / scale, scale)
            B.Dispose()
        End If
        If CHK_useRockbolts.Checked Then drawrockboltsHorseSHoe(graphicssketch, scale)
    End Sub


    Public Sub drawrockboltsHorseSHoe(ByRef graphicssketch As graphicsSketch2D, ByRef scale As Double)
        Dim W As Double = TXT_SEM_HS_W.Text
        Dim H As Double = TXT_SEM_HS_H.Text
        Dim Wb As Double = TXT_SEM_HS_Wb.Text
        Dim Hb As Double = TXT_SEM_HS_Hb.Text
        Dim Kb As Double = TXT_SEM_HS_Kb.Text
        Dim Ki As Double = TXT_SEM_HS_Ki.Text
        Dim Lrb As Double = TXT_SEM_Lrb.Text

        Dim Hi As Double = 0
        If Ki <> 0 Then Hi = (1 / (Ki) - Math.Sqrt(1 / (Ki ^ 2) - (W / 2) ^ 2))
        Dim h0 As Double = H + Hb + Hi
        Dim hrb As Double = TXT_SEM_rockboltDepth.Text
        Dim skinradius As Double = getRfrom3points(-Wb / 2, 0, 0, H, Wb / 2, 0)
        ' One pen draws every bolt.
        Dim rbPen As New Pen(Brushes.Black, 0.3)
        ' When bolts reach no deeper than the crown height H, they sit only on the crown arc;
        ' deeper bolts also cover the bench walls.
        If hrb <= H Then
            ' rr1 is where the depth hrb meets the crown circle, in coordinates centred on that
            ' circle.
            Dim rr1 As Double = getxFromY(h0 / 2 - hrb, skinradius, 0, h0 / 2 - skinradius)
            Dim rh As Double = skinradius - hrb
            Dim RNAB As Double = getThetaOverall(rr1, rh, 0, skinradius, skinradius, 0)
            ' NFI is the arc-length spacing: both sides' bolted arc shared by Nrb-1 gaps.
            Dim NFI As Double = 2 * RNAB * skinradius / Math.Max(TXT_SEM_Nrb.Text - 1, 1.0)
            Dim rM As Double = skinradius - hrb
            Dim Xx As Double = getPhiAtPoint(rr1, rM, skinradius)
            ' A single bolt goes to the crown, as in addAllRockbolts.
            If TXT_SEM_Nrb.Text = 1 Then Xx += RNAB
            ' Each bolt is a radial segment from the crown circle out to radius skinradius + Lrb
            ' at the same angle.
            For n As Integer = 0 To TXT_SEM_Nrb.Text - 1
                Dim xN1 As Double
                Dim Yn1 As Double
                getPointAtPhi(xN1, Yn1, skinradius, Xx + n * NFI / skinradius)
                Dim xN2 As Double
                Dim Yn2 As Double
                getPointAtPhi(xN2, Yn2, skinradius + Lrb, Xx + n * NFI / skinradius)
                ' Points come back centred on the circle; adding h0/2 - skinradius moves them into
                ' sketch coordinates with the crown at h0/2.
                Yn1 = Yn1 + h0 / 2 - skinradius
                Yn2 = Yn2 + h0 / 2 - skinradius
                graphicssketch.drawline(rbPen, xN1, xN2, Yn1, Yn2, scale, scale)
            Next
        Else
            'For normal invert
            Dim Beta As Double = skinradius * getThetaOverall(Wb / 2, skinradius - H, 0, skinradius, skinradius, 0)
            Dim DL1 As Double
            Dim DL21 As Double
            If Kb = 0 Then  'according to ohno
                ' ar1 is the unbolted fraction of the wall, measured up from the bench foot. For
                ' example, Hb 2, H 3 and hrb 4 give (5 - 4)/2 = 0.5.
                Dim ar1 As Double = (Hb + H - hrb) / Hb
                Dim LL1 As Double = Math.Sqrt((Wb / 2 - W / 2) ^ 2 + Hb ^ 2)
                ' Nrb bolts share both sides' bolted wall plus crown arc with Nrb-1 gaps, e.g.
                ' bolted wall 1, Beta 6, Nrb 8 gives (1+6)/7*2 = 2. Nrb 1 counts as one gap.
                DL1 = (LL1 * (1 - ar1) + Beta) / Math.Max(TXT_SEM_Nrb.Text - 1, 1.0) * 2
                ' dxrb and dyrb split Lrb along the wall direction (Wb/2 - W/2, Hb). They are used
                ' swapped below to draw each bolt normal to the wall.
                Dim dxrb As Double = Lrb * (Wb / 2 - W / 2) / Math.Sqrt((Hb ^ 2 + (Wb / 2 - W / 2) ^ 2))
                Dim dyrb As Double = Lrb * (Hb) / Math.Sqrt((Hb ^ 2 + (Wb / 2 - W / 2) ^ 2))
                Dim m1 As Integer = Math.Floor((1 - ar1) * LL1 / DL1)
                For i = 0 To m1
                    ' a runs from 0 at the deepest bolt (fraction ar1 up the wall) towards the
                    ' spring line. When no full gap fits, only that deepest bolt is drawn.
                    Dim a As Double = i * DL1 / ((1 - ar1) * LL1)
                    If Math.Floor((1 - ar1) * LL1 / DL1) = 0 Then
                        a = 0
                    End If
                    Dim x As Double = W / 2 + (ar1 + a * (1 - ar1)) * (Wb / 2 - W / 2)
                    Dim y As Double = h0 / 2 - H - Hb + ar1 * Hb + a * (1 - ar1) * Hb
                    Dim x1 As Double = x + dyrb
                    Dim y1 As Double = y - dxrb
                    graphicssketch.drawline(rbPen, x, x1, y, y1, scale, scale)
                    ' Each right-side bolt is mirrored to the left by negating x.
                    x = -x
                    x1 = -x1
                    graphicssketch.drawline(rbPen, x, x1, y, y1, scale, scale)
                Next i
                ' DL21 carries the spacing around the corner, so the first crown bolt lies DL1
                ' along the profile from the last wall bolt. With bolted wall 1 and DL1 2, DL21 is
                ' 2 - 1 = 1.
                DL21 = DL1 - (LL1 * (1 - ar1) - Math.Floor((1 - ar1) * LL1 / DL1) * DL1)
            Else    'for segmental invert
                Dim LL1 As Double = skinradius * getThetaOverall(Wb / 2, skinradius - H, 0, skinradius, skinradius, 0)
                ' With a curved or negative Kb no wall bolts are drawn and DL21 stays 0, so crown
                ' bolts start at the spring line.
                DL1 = LL1 / Math.Max(TXT_SEM_Nrb.Text - 1, 1.0) * 2
            End If
            Dim thtb1 As Double = getPhiAtPoint(Wb / 2, skinradius - H, skinradius) + DL21 / skinradius
            ' Continuing the example, Beta 6, DL21 1 and DL1 2 give floor(5/2) = 2, that is bolts
            ' at arc 1, 3 and 5 per side. With the one wall bolt this makes 8 in all.
            For i As Integer = 0 To Math.Floor((Beta - DL21) / DL1)
                Dim xx As Double
                Dim y1 As Double
                getPointAtPhi(xx, y1, skinradius, thtb1 + i * DL1 / skinradius)
                Dim xm As Double
                Dim ym As Double
                getPointAtPhi(xm, ym, skinradius + Lrb, thtb1 + i * DL1 / skinradius)
                y1 = y1 + h0 / 2 - skinradius
                ym = ym + h0 / 2 - skinradius
                graphicssketch.drawline(rbPen, xx, xm, y1, ym, scale, scale)
                xx = -xx
                xm = -xm
                graphicssketch.drawline(rbPen, xx, xm, y1, ym, scale, scale)
            Next i
        End If
        rbPen.Dispose()
    End Sub

End Class
End Namespace
