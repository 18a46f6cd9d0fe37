' Draws finite-element result diagrams along one support element onto a GDI+ Graphics surface.
' Draw is the entry point. For each result whose MyDrawResults flag is set and whose scale is
' non-zero, it calls Draw_Along_PointsSingle (one value per node) or Draw_Along_PointsOverSpacing
' (two values per node, divided by Hspace), with the pen and brush from
' MOD_DrawDeepEX2D.DrawResultsSettings. Each drawing routine builds a closed GraphicsPath between
' an offset baseline through the nodes and the scaled value curve, then fills and outlines it.
' When the global Show_MinMax is set, each routine then calls its matching labelling routine,
' which repeats the same pixel mapping to place rounded value texts. Draw_Along_Points pairs with
' PlotValuesLocalMaximaMin in the same way, without the Hspace division.
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MODgraphs
Imports DeepEx2014

Namespace DEEPEX2014
Module MOD_DrawFEMsupportResults
Public Class DrawFEMsupportResults

    ''' <summary>
    ''' Diagrams are painted in the order of the If blocks below, so each later one lies over the
    ''' earlier ones. A zero scale skips its diagram, which would otherwise collapse onto the
    ''' baseline. The literal 0 passed as Offset puts those diagrams directly on the element axis.
    ''' </summary>
    Public Shared Sub Draw(ByRef RES As supportElement_FEMresults, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Double, ByRef Yo As Double, ByRef MyDrawResults() As Boolean, ByRef SCLshear As Double, ByRef SCLmoment As Double, ByRef SCLdz As Double, ByRef SCLpressure As Double, ByRef Hspace As Double, ByRef OffsetForPress As Double, ByRef SCLDx As Double, ByRef SCLaxial As Double, ByRef MyI As MODprojectInfo.ProjectInformation)


        If MyDrawResults(10) = True And SCLdz <> 0 Then  'Box
            ' dz has one value per node, so the single-curve routine is used, with the
            ' displacement rounding and unit.
            Draw_Along_PointsSingle(RES, g, MyG, SCLdz, Xo, Yo, MOD_DrawDeepEX2D.DrawResultsSettings(24).MyFillBrush, MOD_DrawDeepEX2D.DrawResultsSettings(24).MyPen, 0, RES.dz, MyI.RoundDX, MyI.UnitD)
        End If

        If MyDrawResults(8) = True And SCLmoment <> 0 Then  'box
            ' Mb is passed as VALI and Mt as VALJ, so a node where they differ shows a step in the
            ' outline. The values are divided by Hspace, which is why the unit text is
            ' UnitM/UnitL. The last True keeps only end and extreme labels.
            Draw_Along_PointsOverSpacing(RES, g, MyG, SCLmoment, Xo, Yo, MOD_DrawDeepEX2D.DrawResultsSettings(8).MyFillBrush, MOD_DrawDeepEX2D.DrawResultsSettings(8).MyPen, 0, RES.Mb, RES.Mt, MyI.RoundM, MyI.UnitM & "/" & MyI.UnitL, True, Hspace, True)
        End If

        If MyDrawResults(9) = True And SCLshear <> 0 Then  'box
            ' Shear passes False for OptShowOnlyMinMax, so every interior node with Qb different
            ' from Qt gets both of its labels.
            Draw_Along_PointsOverSpacing(RES, g, MyG, SCLshear, Xo, Yo, MOD_DrawDeepEX2D.DrawResultsSettings(9).MyFillBrush, MOD_DrawDeepEX2D.DrawResultsSettings(9).MyPen, 0, RES.Qb, RES.Qt, MyI.RoundM, MyI.UnitF & "/" & MyI.UnitL, True, Hspace, False)

        End If

        If MyDrawResults(10) = True And SCLDx <> 0 Then  'Box
            ' dx is passed as both arrays and Hspace is 1, so the outline has no steps and the
            ' values are drawn undivided.
            Draw_Along_PointsOverSpacing(RES, g, MyG, SCLDx, Xo, Yo, MOD_DrawDeepEX2D.DrawResultsSettings(10).MyFillBrush, MOD_DrawDeepEX2D.DrawResultsSettings(10).MyPen, 0, RES.dx, RES.dx, MyI.RoundDX, MyI.UnitD, True, 1, True)

        End If

        If MyDrawResults(2) = True And SCLpressure <> 0 Then  'box pressures
            ' Pressures are shifted off the axis by OffsetForPress, printed with two more decimals
            ' than forces, and get arrows about every 50 pixels along the element.
            Draw_Along_PointsSingle(RES, g, MyG, SCLpressure, Xo, Yo, MOD_DrawDeepEX2D.DrawResultsSettings(0).MyFillBrush, MOD_DrawDeepEX2D.DrawResultsSettings(0).MyPen, OffsetForPress, RES.Ryb, MyI.RoundF + 2, MyI.UnitS, True, 50)
        End If

        If MyDrawResults(28) = True And SCLaxial <> 0 Then  'Box
            ' Nb is passed as both arrays, so the axial diagram is a single curve divided by
            ' Hspace.
            Draw_Along_PointsOverSpacing(RES, g, MyG, SCLaxial, Xo, Yo, MOD_DrawDeepEX2D.DrawResultsSettings(28).MyFillBrush, MOD_DrawDeepEX2D.DrawResultsSettings(28).MyPen, 0, RES.Nb, RES.Nb, MyI.RoundM, MyI.UnitF & "/" & MyI.UnitL, True, Hspace, True)
        End If

    End Sub

    ''' <summary>
    ''' Draws one value per node as a filled area between the offset baseline and the value curve,
    ''' and can also draw arrows from the curve toward the baseline. The points are taken in node
    ''' order 0..izmax, so RES.x and RES.z must be ordered along the element.
    ''' </summary>
    Public Shared Sub Draw_Along_PointsSingle(ByRef RES As supportElement_FEMresults, ByRef g As Graphics, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByVal iR As Integer, ByVal MyUnit As String, Optional ByVal DrawArrowsB As Boolean = False, Optional ByVal DXmin As Integer = 100)
        'No panels here

        Dim iz As Integer
        Dim izmax As Integer
        Dim ix_tmp As Integer
        Dim iy_tmp As Integer
        Dim ix As Integer
        Dim iy As Integer
        Dim My_Font As New Font("Arial", 8, FontStyle.Regular)
        Dim BrushBlack As New SolidBrush(Color.Black)
        Dim BrushRed As New SolidBrush(Color.Black)
        ' Pixels per model unit: the origin is Xo, Yo, the model x starts at MyG.Xmin and the
        ' model z is measured down from MyG.Ymax.
        Dim SX As Double = MyG.ScaleX
        Dim SY As Double = MyG.ScaleY

        Dim myf As New Drawing2D.GraphicsPath

        Try

            ' izmax comes from VALI, so RES.x and RES.z need at least izmax+1 entries. Any
            ' exception in this Try, such as an index out of range, stops the drawing silently.
            izmax = VALI.GetUpperBound(0)

            ' alfax is the angle Mod_Math.FindAnglefromX gives for the last and first nodes,
            ' turned by a quarter turn. Offsets and values are then pushed along (-cos alfax, +sin
            ' alfax) in screen pixels.
            Dim alfax As Double = Mod_Math.FindAnglefromX(RES.x(izmax), RES.z(izmax), RES.x(0), RES.z(0))
            alfax = alfax + Math.PI / 2
            'offset==========================================
            iz = 0
            ' Baseline start at node 0, shifted by Offset, which is in model units and so is
            ' multiplied by SY/SX. Example: Yo=20, Ymax=10, z=4, SY=30, Offset=0 gives iy = 20 +
            ' 6*30 = 200.
            iy = Yo + (MyG.Ymax - CSng(RES.z(iz))) * SY + Offset * System.Math.Sin(alfax) * SY
            ix = Xo + (CSng(RES.x(iz)) - MyG.Xmin) * SX - Offset * System.Math.Cos(alfax) * SX
            'symmetry
            For iz = 0 To izmax
                ' Value point for node iz. VALI*SCLDraw is in pixels and is not scaled by SX/SY.
                ' Storing the result in an Integer rounds it to the nearest whole pixel.
                iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(iz))) * SY + VALI(iz) * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                ix_tmp = Xo + (RES.x(iz) - MyG.Xmin) * SX - VALI(iz) * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX
                ' On the first pass this joins the baseline start to node 0's value point. After
                ' that, each segment links consecutive value points, because ix/iy take over the
                ' last tip.
                myf.AddLine(ix, iy, ix_tmp, iy_tmp) 'ha aggiunto la linea
                ix = ix_tmp
                iy = iy_tmp
            Next
            'closing (last=first)
            'symmetry for j colors
            iz = izmax

            ' The baseline point at the last node. Joining the last tip to it here lets
            ' CloseFigure return along the baseline to the start, enclosing the area.
            iy = Yo + (MyG.Ymax - CSng(RES.z(iz))) * SY + Offset * System.Math.Sin(alfax) * SY
            ix = Xo + (RES.x(iz) - MyG.Xmin) * SX - Offset * System.Math.Cos(alfax) * SX

            myf.AddLine(ix_tmp, iy_tmp, ix, iy) 'ha aggiunto la linea
            'end closing figure
            myf.CloseFigure() 'ha chiuso la figura
            ' The transparency level passed to MODgraphs.ReturnColor never goes below 25. The fill
            ' colour comes from MyFillBrush, but the painting uses the local brush.
            Dim tpp As Integer = Math.Max(ShowTransparentLevel, 25)
            BrushBlack.Color = MODgraphs.ReturnColor(ShowTransparentModel, tpp, MyFillBrush.Color)
            g.FillPath(BrushBlack, myf)

            'draw
            g.DrawPath(MyPen, myf)

            'arrows?
            If DrawArrowsB = True Then
                ' RLmax is the element length in pixels, from the end nodes and both axis scales.
                Dim RLmax As Double = Math.Sqrt((RES.x(izmax) - RES.x(0)) ^ 2 * MyG.ScaleX ^ 2 + (RES.z(izmax) - RES.z(0)) ^ 2 * MyG.ScaleY ^ 2)
                ' Nodes spanned per DXmin pixels. Example: 21 nodes, DXmin=50, RLmax=500 gives
                ' 21*50/500 = 2.1, stored as 2, so arrows go on every second node. A result of 1
                ' or less draws no arrows.
                Dim dimax As Integer = (izmax + 1) * DXmin / RLmax
                Dim i As Integer
                If dimax > 1 Then
                    For i = 0 To izmax Step dimax
                        ' The same tip and baseline formulas as the outline, recomputed at node i
                        ' so each arrow meets the drawn curve.
                        iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(i))) * SY + VALI(i) * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                        ix_tmp = Xo + (RES.x(i) - MyG.Xmin) * SX - VALI(i) * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX
                        iy = Yo + (MyG.Ymax - CSng(RES.z(i))) * SY + Offset * System.Math.Sin(alfax) * SY
                        ix = Xo + (RES.x(i) - MyG.Xmin) * SX - Offset * System.Math.Cos(alfax) * SX

                        ' A zero value would give an arrow of zero length, so it is skipped. The
                        ' call passes the tip first and the baseline point second, using the pen
                        ' colour.
                        If VALI(i) <> 0 Then
                            MODgraphs.Draw_Arrow_FromToGR(g, 1, 5, ix_tmp, iy_tmp, ix, iy, "", False, MyPen.Color, MOD_DrawDeepEX2D.MyFontSmall)
                        End If
                    Next
                End If
            End If

        Catch ex As Exception

        End Try

        ' This runs outside the Try, so labels are attempted even when the fill failed.
        If Show_MinMax = True Then PlotValuesLocalMaxMin(RES, g, MyG, SCLDraw, Xo, Yo, Offset, VALI, iR, MyUnit)

    End Sub


    ''' <summary>
    ''' Labels the largest positive and the most negative VALI values at their diagram tips, using
    ''' the same mapping as Draw_Along_PointsSingle.
    ''' </summary>
    Public Shared Sub PlotValuesLocalMaxMin(ByRef RES As supportElement_FEMresults, ByRef g As Graphics, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef Offset As Double, ByRef VALI() As Double, ByVal iR As Integer, ByRef MyUnit As String)
        'not plots maxima close to max or min val
        Dim i As Integer
        Dim izmax As Integer
        Dim ix_tmp As Integer
        Dim iy_tmp As Integer
        Dim ix As Integer
        Dim iy As Integer

        Dim SX As Double = MyG.ScaleX
        Dim SY As Double = MyG.ScaleY

        ' -1 marks "not found" and suppresses the matching label.
        Dim imin As Integer = -1
        Dim iMAX As Integer = -1

        ' Both extremes start at 0, so iMAX is set only by a positive value and imin only by a
        ' negative one. Example: VALI={0,3,-2,5} gives iMAX=3 and imin=2. An all-positive array
        ' gets no min label. With the strict comparisons, a tie keeps the first index.
        Dim Vmin, Vmax As Double

        Try

            ' Here izmax comes from RES.z, not VALI, so VALI must be at least as long as RES.z.
            izmax = RES.z.GetUpperBound(0)

            Dim alfax As Double = Mod_Math.FindAnglefromX(RES.x(izmax), RES.z(izmax), RES.x(0), RES.z(0))
            alfax = alfax + Math.PI / 2

            For i = 0 To izmax
                If VALI(i) > Vmax Then
                    Vmax = VALI(i)
                    iMAX = i
                End If
                If VALI(i) < Vmin Then
                    Vmin = VALI(i)
                    imin = i
                End If
            Next

            If imin >= 0 Then
                'point index
                i = imin
                'symmetry
                iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(i))) * SY + VALI(i) * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                ix_tmp = Xo + (RES.x(i) - MyG.Xmin) * SX - VALI(i) * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX

                ' The text is the value rounded to iR decimals with the unit appended directly.
                ' Example: 12.3456 with iR=2 and unit "m" gives "12.35m". The text's top-left
                ' corner sits on the tip.
                Dim stxt As String = CStr(Math.Round(VALI(i), iR)) & MyUnit
                g.DrawString(stxt, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, ix_tmp, iy_tmp)

            End If


            If iMAX >= 0 Then
                'point index
                i = iMAX
                'symmetry
                iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(i))) * SY + VALI(i) * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                ix_tmp = Xo + (RES.x(i) - MyG.Xmin) * SX - VALI(i) * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX

                Dim stxt As String = CStr(Math.Round(VALI(i), iR)) & MyUnit
                g.DrawString(stxt, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, ix_tmp, iy_tmp)

            End If

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Like Draw_Along_PointsSingle, but each node has two values, VALI and VALJ, and the outline
    ''' steps from one to the other at every node. This shows jumps where adjacent segments
    ''' disagree. There are no arrows and no Hspace division.
    ''' </summary>
    Public Shared Sub Draw_Along_Points(ByRef RES As supportElement_FEMresults, ByRef g As Graphics, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, ByVal iR As Integer, ByVal MyUnit As String, ByRef OptTypeValSwitch As Boolean)
        'No panels here

        Dim iz As Integer
        Dim izmax As Integer
        Dim ix_tmp As Integer
        Dim iy_tmp As Integer
        Dim ix As Integer
        Dim iy As Integer
        Dim My_Font As New Font("Arial", 8, FontStyle.Regular)
        Dim BrushBlack As New SolidBrush(Color.Black)
        Dim BrushRed As New SolidBrush(Color.Black)
        Dim SX As Double = MyG.ScaleX
        Dim SY As Double = MyG.ScaleY

        Dim ixj_tmp As Integer
        Dim iyj_tmp As Integer


        Dim myf As New Drawing2D.GraphicsPath

        Try

            izmax = VALI.GetUpperBound(0)

            Dim alfax As Double = Mod_Math.FindAnglefromX(RES.x(izmax), RES.z(izmax), RES.x(0), RES.z(0))
            alfax = alfax + Math.PI / 2
            'offset==========================================
            iz = 0
            iy = Yo + (MyG.Ymax - CSng(RES.z(iz))) * SY + Offset * System.Math.Sin(alfax) * SY
            ix = Xo + (RES.x(iz) - MyG.Xmin) * SX - Offset * System.Math.Cos(alfax) * SX
            'symmetry
            For iz = 0 To izmax
                iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(iz))) * SY + VALI(iz) * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                ix_tmp = Xo + (RES.x(iz) - MyG.Xmin) * SX - VALI(iz) * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX
                ' First reach the VALI tip of this node.
                myf.AddLine(ix, iy, ix_tmp, iy_tmp) 'ha aggiunto la linea
                'symmetry for j colors
                iyj_tmp = Yo + (MyG.Ymax - CSng(RES.z(iz))) * SY + VALJ(iz) * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                ixj_tmp = Xo + (RES.x(iz) - MyG.Xmin) * SX - VALJ(iz) * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX
                ' Then step to the VALJ tip of the same node. The next node's VALI line starts
                ' from here, so the curve between nodes runs from VALJ of one node to VALI of the
                ' next.
                myf.AddLine(ix_tmp, iy_tmp, ixj_tmp, iyj_tmp) 'ha aggiunto la linea
                ix = ixj_tmp
                iy = iyj_tmp
            Next
            'closing (last=first)
            'symmetry for j colors
            iz = izmax

            iy = Yo + (MyG.Ymax - CSng(RES.z(iz))) * SY + Offset * System.Math.Sin(alfax) * SY
            ix = Xo + (RES.x(iz) - MyG.Xmin) * SX - Offset * System.Math.Cos(alfax) * SX

            ' The closing line starts from the last VALI tip held in ix_tmp/iy_tmp, not from the
            ' VALJ tip reached after it.
            myf.AddLine(ix_tmp, iy_tmp, ix, iy) 'ha aggiunto la linea
            'end closing figure
            myf.CloseFigure() 'ha chiuso la figura
            Dim tpp As Integer = Math.Max(ShowTransparentLevel, 25)
            BrushBlack.Color = MODgraphs.ReturnColor(ShowTransparentModel, tpp, MyFillBrush.Color)
            g.FillPath(BrushBlack, myf)

            'draw
            g.DrawPath(MyPen, myf)

        Catch ex As Exception

        End Try

        ' The switch is passed on so the labeller knows whether to treat VALJ as a second value
        ' set.
        If Show_MinMax = True Then PlotValuesLocalMaximaMin(RES, g, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, VALI, VALJ, iR, MyUnit, OptTypeValSwitch)

    End Sub

    ''' <summary>
    ''' Places value labels for the paired diagram. With OptTypeValSwitch False, it labels interior
    ''' local peaks of |VALI|. With True, it labels VALJ at node 0, both values at interior nodes
    ''' where they differ, and VALI at the last node.
    ''' </summary>
    Public Shared Sub PlotValuesLocalMaximaMin(ByRef RES As supportElement_FEMresults, ByRef g As Graphics, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, ByVal iR As Integer, ByRef MyUnit As String, ByRef OptTypeValSwitch As Boolean)
        'not plots maxima close to max or min val
        Dim i As Integer
        Dim izmax As Integer
        Dim ix_tmp As Integer
        Dim iy_tmp As Integer
        Dim ix As Integer
        Dim iy As Integer

        Dim SX As Double = MyG.ScaleX
        Dim SY As Double = MyG.ScaleY

        Try

            ' As in PlotValuesLocalMaxMin, izmax comes from RES.z, and both arrays must reach that
            ' index.
            izmax = RES.z.GetUpperBound(0)

            Dim alfax As Double = Mod_Math.FindAnglefromX(RES.x(izmax), RES.z(izmax), RES.x(0), RES.z(0))
            alfax = alfax + Math.PI / 2

            If OptTypeValSwitch = False Then
                'Single
                For i = 1 To izmax - 1
                    ' A strict peak in magnitude against both neighbours. Example: |VALI| = 1, 4,
                    ' 2 labels the middle node, and equal neighbours cancel the label. Nodes 0 and
                    ' izmax are never tested.
                    If Math.Abs(VALI(i)) > Math.Abs(VALI(i - 1)) And Math.Abs(VALI(i)) > Math.Abs(VALI(i + 1)) Then
                        iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(i))) * SY + VALI(i) * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                        ix_tmp = Xo + (RES.x(i) - MyG.Xmin) * SX - VALI(i) * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX
                        Dim stxt As String = CStr(Math.Round(VALI(i), iR)) & MyUnit
                        g.DrawString(stxt, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, ix_tmp, iy_tmp)
                    End If
                Next
            Else
                'iopper side
                i = 0
                ' Node 0 is labelled with VALJ because, in the outline, VALJ is where the curve
                ' leaves node 0.
                iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(i))) * SY + VALJ(i) * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                ix_tmp = Xo + (RES.x(i) - MyG.Xmin) * SX - VALJ(i) * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX
                Dim stxt As String = CStr(Math.Round(VALJ(i), iR)) & MyUnit
                g.DrawString(stxt, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, ix_tmp, iy_tmp)

                'from node to node
                For i = 1 To izmax - 1
                    ' An exact Double comparison, so any tiny difference between the two values
                    ' gives two labels at the same node.
                    If Not (VALI(i) = VALJ(i)) Then
                        iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(i))) * SY + VALI(i) * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                        ix_tmp = Xo + (RES.x(i) - MyG.Xmin) * SX - VALI(i) * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX
                        stxt = CStr(Math.Round(VALI(i), iR)) & MyUnit
                        g.DrawString(stxt, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, ix_tmp, iy_tmp)
                        'iopper side
                        iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(i))) * SY + VALJ(i) * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                        ix_tmp = Xo + (RES.x(i) - MyG.Xmin) * SX - VALJ(i) * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX
                        stxt = CStr(Math.Round(VALJ(i), iR)) & MyUnit
                        g.DrawString(stxt, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, ix_tmp, iy_tmp)
                    End If
                Next

                'last point----------------------------
                i = izmax
                ' At the last node, VALI is used, which matches the tip the closing line starts
                ' from.
                iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(i))) * SY + VALI(i) * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                ix_tmp = Xo + (RES.x(i) - MyG.Xmin) * SX - VALI(i) * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX
                stxt = CStr(Math.Round(VALI(i), iR)) & MyUnit
                g.DrawString(stxt, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, ix_tmp, iy_tmp)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The paired-value outline of Draw_Along_Points, but every value is divided by Hspace before
    ''' scaling. The plotted quantity is per Hspace. Hspace must be non-zero for meaningful pixel
    ''' values.
    ''' </summary>
    Public Shared Sub Draw_Along_PointsOverSpacing(ByRef RES As supportElement_FEMresults, ByRef g As Graphics, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, ByVal iR As Integer, ByVal MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByRef Hspace As Double, ByRef OptShowOnlyMinMax As Boolean)
        'No panels here

        Dim iz As Integer
        Dim izmax As Integer
        Dim ix_tmp As Integer
        Dim iy_tmp As Integer
        Dim ix As Integer
        Dim iy As Integer
        Dim My_Font As New Font("Arial", 8, FontStyle.Regular)
        Dim BrushBlack As New SolidBrush(Color.Black)
        Dim BrushRed As New SolidBrush(Color.Black)
        Dim SX As Double = MyG.ScaleX
        Dim SY As Double = MyG.ScaleY

        Dim ixj_tmp As Integer
        Dim iyj_tmp As Integer


        Dim myf As New Drawing2D.GraphicsPath

        Try

            izmax = VALI.GetUpperBound(0)

            Dim alfax As Double = Mod_Math.FindAnglefromX(RES.x(izmax), RES.z(izmax), RES.x(0), RES.z(0))
            alfax = alfax + Math.PI / 2
            'offset==========================================
            iz = 0
            iy = Yo + (MyG.Ymax - CSng(RES.z(iz))) * SY + Offset * System.Math.Sin(alfax) * SY
            ix = Xo + (RES.x(iz) - MyG.Xmin) * SX - Offset * System.Math.Cos(alfax) * SX
            'symmetry
            For iz = 0 To izmax
                ' Example: VALI=120, Hspace=2, SCLDraw=0.5 puts the tip 120/2*0.5 = 30 pixels from
                ' the baseline along the alfax direction.
                iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(iz))) * SY + VALI(iz) / Hspace * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                ix_tmp = Xo + (RES.x(iz) - MyG.Xmin) * SX - VALI(iz) / Hspace * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX
                myf.AddLine(ix, iy, ix_tmp, iy_tmp) 'ha aggiunto la linea
                'symmetry for j colors
                iyj_tmp = Yo + (MyG.Ymax - CSng(RES.z(iz))) * SY + VALJ(iz) / Hspace * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                ixj_tmp = Xo + (RES.x(iz) - MyG.Xmin) * SX - VALJ(iz) / Hspace * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX
                myf.AddLine(ix_tmp, iy_tmp, ixj_tmp, iyj_tmp) 'ha aggiunto la linea
                ix = ixj_tmp
                iy = iyj_tmp
            Next
            'closing (last=first)
            'symmetry for j colors
            iz = izmax

            iy = Yo + (MyG.Ymax - CSng(RES.z(iz))) * SY + Offset * System.Math.Sin(alfax) * SY
            ix = Xo + (RES.x(iz) - MyG.Xmin) * SX - Offset * System.Math.Cos(alfax) * SX

            myf.AddLine(ix_tmp, iy_tmp, ix, iy) 'ha aggiunto la linea
            'end closing figure
            myf.CloseFigure() 'ha chiuso la figura
            Dim tpp As Integer = Math.Max(ShowTransparentLevel, 25)
            BrushBlack.Color = MODgraphs.ReturnColor(ShowTransparentModel, tpp, MyFillBrush.Color)
            g.FillPath(BrushBlack, myf)

            'draw
            g.DrawPath(MyPen, myf)

        Catch ex As Exception

        End Try

        ' OptShowOnlyMinMax passes through so the labeller can skip the per-node step labels.
        If Show_MinMax = True Then PlotValuesLocalMaximaMinOverSpacing(RES, g, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, VALI, VALJ, iR, MyUnit, OptTypeValSwitch, Hspace, OptShowOnlyMinMax)

    End Sub

    ''' <summary>
    ''' The labelling routine for the Hspace-divided diagram. The printed numbers are also divided
    ''' by Hspace, so they match the plotted heights. In paired mode, end labels that round to zero
    ''' are dropped, and the interior positive maximum and negative minimum are added.
    ''' </summary>
    Public Shared Sub PlotValuesLocalMaximaMinOverSpacing(ByRef RES As supportElement_FEMresults, ByRef g As Graphics, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, ByVal iR As Integer, ByRef MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByRef Hspace As Double, ByVal OptShowOnlyMinMax As Boolean)
        'not plots maxima close to max or min val
        Dim i As Integer
        Dim izmax As Integer
        Dim ix_tmp As Integer
        Dim iy_tmp As Integer
        Dim ix As Integer
        Dim iy As Integer

        Dim SX As Double = MyG.ScaleX
        Dim SY As Double = MyG.ScaleY

        Dim alfax As Double

        Try

            izmax = RES.z.GetUpperBound(0)

            alfax = Mod_Math.FindAnglefromX(RES.x(izmax), RES.z(izmax), RES.x(0), RES.z(0))
            alfax = alfax + Math.PI / 2

            If OptTypeValSwitch = False Then
                'Single
                For i = 1 To izmax - 1
                    If Math.Abs(VALI(i)) > Math.Abs(VALI(i - 1)) And Math.Abs(VALI(i)) > Math.Abs(VALI(i + 1)) Then
                        iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(i))) * SY + VALI(i) / Hspace * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                        ix_tmp = Xo + (RES.x(i) - MyG.Xmin) * SX - VALI(i) / Hspace * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX
                        ' The label prints VALI/Hspace rounded to iR decimals. Example: 120/2 with
                        ' iR=1 gives "60" plus the unit.
                        Dim stxt As String = CStr(Math.Round(VALI(i) / Hspace, iR)) & MyUnit
                        g.DrawString(stxt, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, ix_tmp, iy_tmp)
                    End If
                Next
            Else
                'iopper side
                i = 0
                iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(i))) * SY + VALJ(i) / Hspace * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                ix_tmp = Xo + (RES.x(i) - MyG.Xmin) * SX - VALJ(i) / Hspace * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX
                ' The zero test uses the undivided VALJ rounded to iR decimals, while the printed
                ' text uses the divided value.
                If Not (Math.Round(VALJ(i), iR) = 0) Then
                    Dim stxt As String = CStr(Math.Round(VALJ(i) / Hspace, iR)) & MyUnit
                    g.DrawString(stxt, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, ix_tmp, iy_tmp)
                End If

                'from node to node
                If Not OptShowOnlyMinMax Then
                    ' These step labels at nodes where VALI differs from VALJ appear only when
                    ' OptShowOnlyMinMax is False.
                    For i = 1 To izmax - 1
                        If Not (VALI(i) = VALJ(i)) Then
                            iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(i))) * SY + VALI(i) / Hspace * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                            ix_tmp = Xo + (RES.x(i) - MyG.Xmin) * SX - VALI(i) / Hspace * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX
                            Dim stxt As String = CStr(Math.Round(VALI(i) / Hspace, iR)) & MyUnit
                            g.DrawString(stxt, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, ix_tmp, iy_tmp)
                            'iopper side
                            iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(i))) * SY + VALJ(i) / Hspace * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                            ix_tmp = Xo + (RES.x(i) - MyG.Xmin) * SX - VALJ(i) / Hspace * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX
                            stxt = CStr(Math.Round(VALJ(i) / Hspace, iR)) & MyUnit
                            g.DrawString(stxt, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, ix_tmp, iy_tmp)
                        End If

                    Next
                End If

                'last point----------------------------
                i = izmax
                ' The last node shows VALI, or falls back to VALJ when VALI rounds to zero. At
                ' most one label is placed there.
                If Not (Math.Round(VALI(i), iR) = 0) Then
                    iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(i))) * SY + VALI(i) / Hspace * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                    ix_tmp = Xo + (RES.x(i) - MyG.Xmin) * SX - VALI(i) / Hspace * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX
                    Dim stxt As String = CStr(Math.Round(VALI(i) / Hspace, iR)) & MyUnit
                    g.DrawString(stxt, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, ix_tmp, iy_tmp)
                Else
                    If Not (Math.Round(VALJ(i), iR) = 0) Then
                        iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(i))) * SY + VALJ(i) / Hspace * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                        ix_tmp = Xo + (RES.x(i) - MyG.Xmin) * SX - VALJ(i) / Hspace * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX
                        Dim stxt As String = CStr(Math.Round(VALJ(i) / Hspace, iR)) & MyUnit
                        g.DrawString(stxt, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, ix_tmp, iy_tmp)
                    End If

                End If

                ' These start at 0, so the search finds only a positive maximum and a negative
                ' minimum among the interior nodes 1..izmax-1. Example: VALI={5,2,-3,4,1} gives
                ' iMAX=3 (4) and imin=2 (-3). The end value 5 is ignored.
                Dim Vmin, Vmax As Double
                Dim imin As Integer = -1
                Dim iMAX As Integer = -1
                For i = 1 To izmax - 1
                    If VALI(i) > Vmax Then
                        Vmax = Math.Max(VALI(i), Vmax)
                        iMAX = i
                    End If
                    If VALI(i) < Vmin Then
                        Vmin = Math.Min(VALI(i), Vmin)
                        imin = i
                    End If
                Next
                ' The loop starts at 1, so iMAX > 0 means a maximum was found. The Vmax check is a
                ' second guard against labelling zero. The label can overlap a step label already
                ' drawn at the same node.
                If (iMAX > 0) And (Not (Vmax = 0)) Then
                    'point index
                    i = iMAX
                    'symmetry
                    iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(i))) * SY + VALI(i) / Hspace * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                    ix_tmp = Xo + (RES.x(i) - MyG.Xmin) * SX - VALI(i) / Hspace * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX

                    Dim stxt As String = CStr(Math.Round(VALI(i) / Hspace, iR)) & MyUnit
                    g.DrawString(stxt, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, ix_tmp, iy_tmp)

                End If
                ' This is the same rule for the negative minimum, drawn at its VALI tip.
                If (imin > 0) And (Not (Vmin = 0)) Then
                    'point index
                    i = imin
                    'symmetry
                    iy_tmp = Yo + (MyG.Ymax - CSng(RES.z(i))) * SY + VALI(i) / Hspace * SCLDraw * System.Math.Sin(alfax) + Offset * System.Math.Sin(alfax) * SY
                    ix_tmp = Xo + (RES.x(i) - MyG.Xmin) * SX - VALI(i) / Hspace * SCLDraw * System.Math.Cos(alfax) - Offset * System.Math.Cos(alfax) * SX

                    Dim stxt As String = CStr(Math.Round(VALI(i) / Hspace, iR)) & MyUnit
                    g.DrawString(stxt, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, ix_tmp, iy_tmp)

                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

End Class

End Module
End Namespace
