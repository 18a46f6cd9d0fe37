' Fills the soil-layer areas of a 2D section view with GDI+. Ground-surface points are mapped to
' pixels with origin + (value − min) × direction × scale. Those points are the left surface,
' optionally followed by the first right-surface point, and then the right surface. Each surface
' segment is cut into filled polygons that reach down to a bottom elevation, using the layers of
' one boring. A single-layer boring is drawn as plain quads down to that bottom; a multi-layer
' boring is sorted per layer and segment into rectangles, quads, pentagons and triangles, and
' ground above the first layer top gets soil 0's colour. One GraphicsPath and one brush serve
' every polygon: each is built, filled and the path reset before the next, and both are disposed
' in a Finally block.
Imports System.Drawing.Imaging

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D


    Partial Public Class DrawDeepEX2D


        ''' <summary>
        ''' Draws into g only; none of the ByRef arguments is assigned here, so callers see no
        ''' change to them. MyXo/MyYo are the pixel position of the world corner chosen by the
        ''' reverse flags. MyBindex picks the boring in P3.Borings whose layers, indexed 1 to
        ''' Nlayers, give the elevations and soil indices. BotEL is the elevation no fill goes
        ''' below. With DoNotDrawRightSideB set, nothing on the right surface is drawn.
        ''' </summary>
        Public Shared Sub DrawLayers_BASE(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef MyST As Stage, ByRef MyW As WallInstance, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, myXo As Integer, MyYo As Integer, ByRef MyBindex As Integer, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef DoNotDrawRightSideB As Boolean, ByRef BotEL As Double, ByRef P3 As Project3D_Deep)

            Dim I As Integer
            ' Local copies of the boring index and the bottom elevation; every later read uses
            ' these rather than the ByRef parameters.
            Dim BindexXX As Integer = MyBindex

            Dim BotELX As Double = BotEL

            ' One path serves every polygon: lines are appended, the path is filled, then Reset
            ' empties it. Without a Reset, the next polygon would be merged with the previous one
            ' and filled again.
            Dim MyPath As New System.Drawing.Drawing2D.GraphicsPath

            ' Scales are pixels per world unit along each axis; the reverse flags below supply the
            ' sign.
            Dim XScale As Double = MyG.ScaleX
            Dim YScale As Double = MyG.ScaleY
            Dim XDIR As Integer
            Dim YDIR As Integer
            Dim Xmin As Double
            Dim Ymin As Double
            ' The brush colour is overwritten before every fill, so its initial black is never
            ' painted.
            Dim CBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim cPen As Pen = New Pen(Color.Red)
            cPen.Width = 3
            ' Try/Finally disposes the path, brush and pen on every way out, including both Exit
            ' Sub statements and any exception from the drawing calls.
            Try

            ' World-to-pixel rule for x: pixel = MyXo + (x − Xmin) × XDIR × XScale. With ReverseX
            ' off, Xmin = 0, XScale = 10 and MyXo = 50, x = 3 gives 80. With it on and Xmax = 10,
            ' x = 3 gives 50 + (−7)(−1)(10) = 120, so larger x moves left from MyXo.
            If MyG.ReverseX = False Then
                XDIR = 1
                Xmin = MyG.Xmin
            Else
                XDIR = -1
                Xmin = MyG.Xmax
            End If
            ' Same rule for elevations. With ReverseY on, Ymax = 30, YScale = 5 and MyYo = 400,
            ' elevation 20 maps to 450 and 10 maps to 500, so higher ground gets a smaller pixel
            ' y. With it off, higher ground gets a larger pixel y.
            If MyG.ReverseY = False Then
                YDIR = 1
                Ymin = MyG.Ymin
            Else
                YDIR = -1
                Ymin = MyG.Ymax
            End If

            Dim Xi As Integer
            Dim Xf As Integer
            Dim yi As Integer
            Dim yf As Integer


            Dim Xc As Integer
            Dim EL_1 As Integer
            Dim NumLayers As Integer
            Dim NLayers As Integer

            Dim XO_i As Double
            Dim XO_f As Double
            Dim EL_i As Double
            Dim EL_f As Double
            Dim LayEL_i As Double
            Dim LayEL_f As Double
            ' XI_Int holds an intersection x in world units; XC_Int and Xc hold such x values
            ' converted to pixels.
            Dim XI_Int As Double
            Dim XC_Int As Integer

            Dim MyAnchorSpace As Double
            ' The strip between the left and right surfaces runs from MyW.X to MyW.X +
            ' MyAnchorSpace + MyOffSet. Both amounts are read from the wall section at
            ' MyW.MyWallIndex.
            Dim MyOffSet As Double = P3.WallSections(MyW.MyWallIndex).GetPileOffsetBasedOnWallType
            MyAnchorSpace = P3.WallSections(MyW.MyWallIndex).W

            ' A walks the boring's layers from 1 to NLayers; AA and PL walk surface segments.
            Dim AA As Integer
            Dim A As Integer
            Dim PL As Integer
            Dim Xf_i As Integer
            Dim Xi_i As Integer
            Dim Yf_i As Integer
            Dim Yi_i As Integer
            Dim EL_i_c As Integer
            Dim EL_f_c As Integer


            ' NumLayers here is the upper bound of the left surface array, i.e. the index of its
            ' last point, not a layer count. Segment loops run 0 to NumLayers − 1 and read points
            ' PL and PL + 1.
            NumLayers = MyST.SurfaceL.GetUpperBound(0)

            ' Copying into a new local array lets a point be appended below without resizing
            ' MyST.SurfaceL itself.
            Dim MySurface(NumLayers) As Dpoint

            For I = 0 To NumLayers
                MySurface(I) = MyST.SurfaceL(I)

            Next
            ' With UseRT_Wall, the first right-surface point is appended as the last left point,
            ' adding one segment up to it. Example: SurfaceL with 4 points has upper bound 3;
            ' afterwards the bound is 4 and the loops cover 4 segments instead of 3.
            If MyW.UseRT_Wall Then
                NumLayers = NumLayers + 1
                ' ReDim Preserve keeps the copied points and adds one empty slot at the end.
                ReDim Preserve MySurface(NumLayers)
                MySurface(NumLayers) = MyST.SurfaceR(0)
            End If

            ' Pixel y of BotEL, the bottom edge of every single-layer quad.
            EL_1 = (MyYo + (BotELX - Ymin) * YDIR * YScale)

            ' NLayers selects the mode: 1 uses the plain quads below, more than 1 uses the
            ' per-layer cases, and 0 or less draws nothing because neither branch runs. The first
            ' branch only re-reads the same value, so at most one branch runs.
            NLayers = P3.Borings(BindexXX).Nlayers

            If NLayers = 1 Then

                For PL = 0 To NumLayers - 1
                    NLayers = P3.Borings(BindexXX).Nlayers
                    If NLayers = 1 Then
                        ' Pixel coordinates are Integers, so each Double result is rounded on
                        ' assignment. Visual Basic's implicit conversion rounds halves to even,
                        ' e.g. 80.5 becomes 80. A result outside the Integer range raises
                        ' OverflowException.
                        Xi = (MyXo + (MySurface(PL).X - Xmin) * XDIR * XScale)
                        yi = (MyYo + (MySurface(PL).Y - Ymin) * YDIR * YScale)
                        Xf = (MyXo + (MySurface(PL + 1).X - Xmin) * XDIR * XScale)
                        yf = (MyYo + (MySurface(PL + 1).Y - Ymin) * YDIR * YScale)

                        ' Quad: along the surface segment, down the right edge to BotEL, back
                        ' along BotEL, up the left edge. The lines join into one figure and
                        ' FillPath closes it.
                        MyPath.AddLine(Xi, yi, Xf, yf)
                        MyPath.AddLine(Xf, yf, Xf, EL_1)
                        MyPath.AddLine(Xf, EL_1, Xi, EL_1)
                        MyPath.AddLine(Xi, EL_1, Xi, yi)
                        ' With one layer, MyLayers(NLayers) is MyLayers(1); its LayerIndx picks
                        ' the soil whose colour fills the whole column.
                        CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(NLayers).LayerIndx).Color
                        If ShowTransparentB Then
                            ' TranLevel becomes the alpha channel while the RGB values are kept;
                            ' Color.FromArgb throws ArgumentException if it is outside 0 to 255.
                            CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                        End If
                        g.FillPath(CBrush, MyPath)
                        MyPath.Reset()
                    End If
                Next PL
                If NLayers = 1 Then
                    ' Flat strip from the last point of MySurface to the right end past the wall,
                    ' reaching down to BotEL.
                    Xi = (MyXo + (MySurface(NumLayers).X - Xmin) * XDIR * XScale)
                    ' The strip top is the lower of the two neighbouring surface elevations.
                    ' Example: a last left point at 12 and SurfaceR(0) at 8 give a top at 8.
                    yi = (MyYo + (Math.Min(MySurface(NumLayers).Y, MyST.SurfaceR(0).Y) - Ymin) * YDIR * YScale)
                    Xf = (MyXo + (MyW.X + MyAnchorSpace + MyOffSet - Xmin) * XDIR * XScale)
                    yf = yi
                    MyPath.AddLine(Xi, yi, Xf, yf)
                    MyPath.AddLine(Xf, yf, Xf, EL_1)
                    MyPath.AddLine(Xf, EL_1, Xi, EL_1)
                    MyPath.AddLine(Xi, EL_1, Xi, yi)
                    CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(NLayers).LayerIndx).Color
                    If ShowTransparentB Then
                        CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                    End If
                    g.FillPath(CBrush, MyPath)
                    MyPath.Reset()
                End If
                ' Exiting here skips the right surface; the Finally block still disposes the GDI
                ' objects.
                If DoNotDrawRightSideB Then Exit Sub

                ' NumLayers now holds the right array's upper bound. EL_1 is computed again from
                ' the unchanged BotELX, so it keeps its value.
                NumLayers = MyST.SurfaceR.GetUpperBound(0)

                EL_1 = (MyYo + (BotELX - Ymin) * YDIR * YScale)

                For PL = 0 To NumLayers - 1
                    NLayers = P3.Borings(BindexXX).Nlayers
                    If NLayers = 1 Then
                        ' Right-surface quads read MyST.SurfaceR directly; the appended point
                        ' exists only in MySurface.
                        Xi = (MyXo + (MyST.SurfaceR(PL).X - Xmin) * XDIR * XScale)
                        yi = (MyYo + (MyST.SurfaceR(PL).Y - Ymin) * YDIR * YScale)
                        Xf = (MyXo + (MyST.SurfaceR(PL + 1).X - Xmin) * XDIR * XScale)
                        yf = (MyYo + (MyST.SurfaceR(PL + 1).Y - Ymin) * YDIR * YScale)

                        MyPath.AddLine(Xi, yi, Xf, yf)
                        MyPath.AddLine(Xf, yf, Xf, EL_1)
                        MyPath.AddLine(Xf, EL_1, Xi, EL_1)
                        MyPath.AddLine(Xi, EL_1, Xi, yi)
                        CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(NLayers).LayerIndx).Color
                        If ShowTransparentB Then
                            CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                        End If
                        g.FillPath(CBrush, MyPath)
                        MyPath.Reset()
                    End If
                Next PL


            End If

            ' Clears any lines left in the path before the multi-layer drawing starts.
            MyPath.Reset()
            ' Multi-layer mode: each surface segment is split into per-layer polygons. The shape
            ' of each depends on where the layer top and bottom lie relative to the segment's two
            ' end elevations.
            If NLayers > 1 Then
                ' Upper bound of MySurface, so the loop includes the appended right-surface point
                ' when UseRT_Wall is set.
                NumLayers = MySurface.GetUpperBound(0)
                For AA = 0 To NumLayers - 1

                    ' World ends of the segment. The case tests below compare these world
                    ' elevations; the Integer pixel copies are only used to build the paths.
                    XO_i = MySurface(AA).X
                    XO_f = MySurface(AA + 1).X
                    EL_i = MySurface(AA).Y
                    EL_f = MySurface(AA + 1).Y

                    Xi_i = (MyXo + (XO_i - Xmin) * XDIR * XScale)
                    Yi_i = (MyYo + (EL_i - Ymin) * YDIR * YScale)
                    Xf_i = (MyXo + (XO_f - Xmin) * XDIR * XScale)
                    Yf_i = (MyYo + (EL_f - Ymin) * YDIR * YScale)

                    ' Only segments heading toward larger x are drawn. A vertical step (equal x)
                    ' or a backward segment adds nothing, and Find_VALinBetweenX is not called for
                    ' it.
                    If XO_i < XO_f Then

                        ' Layers are visited top first. Layer A spans from its own EL down to the
                        ' EL of layer A + 1, or down to BotELX for the last layer.
                        For A = 1 To NLayers
                            ' Both bounds are raised to at least BotELX so nothing is filled below
                            ' the section bottom. Example: BotEL = −20 with layer tops −5, −15 and
                            ' −30 gives layer 2 the span −15 to −20 and layer 3 the zero-height
                            ' span −20 to −20.
                            LayEL_i = P3.Borings(BindexXX).MyLayers(A).EL
                            LayEL_i = Math.Max(LayEL_i, BotELX)
                            If A + 1 <= NLayers Then
                                LayEL_f = P3.Borings(BindexXX).MyLayers(A + 1).EL
                                LayEL_f = Math.Max(LayEL_f, BotELX)
                            Else
                                LayEL_f = BotELX
                            End If

                            ' Pixel y of the layer top (EL_i_c) and bottom (EL_f_c).
                            EL_i_c = (MyYo + (LayEL_i - Ymin) * YDIR * YScale)
                            EL_f_c = (MyYo + (LayEL_f - Ymin) * YDIR * YScale)
                            ' Layer top at or below both segment ends: the surface never cuts the
                            ' layer, so a full rectangle between the two layer elevations spans
                            ' the segment's width.
                            If LayEL_i <= EL_i And LayEL_i <= EL_f Then
                                MyPath.AddLine(Xi_i, EL_i_c, Xf_i, EL_i_c)
                                MyPath.AddLine(Xf_i, EL_i_c, Xf_i, EL_f_c)
                                MyPath.AddLine(Xf_i, EL_f_c, Xi_i, EL_f_c)
                                MyPath.AddLine(Xi_i, EL_f_c, Xi_i, EL_i_c)
                                CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                If ShowTransparentB Then
                                    CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                End If
                                g.FillPath(CBrush, MyPath)
                                MyPath.Reset()
                            End If
                            ' Surface rises toward the right end. Example with EL_i = 10 and EL_f
                            ' = 20: a layer from 15 to 5 matches (i), 18 to 12 matches (ii) and 25
                            ' to 12 matches (iii). A layer from 25 to 5 matches none of them and
                            ' is drawn by the simple quad further down.
                            If EL_f > EL_i Then
                                '(i) top lower left
                                If LayEL_i <= EL_f And LayEL_i > EL_i And LayEL_f < EL_i Then
                                    ' Find_VALinBetweenX gets the target elevation followed by the
                                    ' segment's (elevation, x) end pairs. Its result is used as
                                    ' the x where the surface meets the layer top, then mapped to
                                    ' pixels.
                                    XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_i, EL_i, XO_i, EL_f, XO_f)
                                    XC_Int = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                    ' Runs up the surface from the left end to that cut, along the
                                    ' layer top to the right edge, down to the layer bottom, back
                                    ' left and up the left edge. FillPath closes the figure back
                                    ' to the start.
                                    MyPath.AddLine(Xi_i, Yi_i, XC_Int, EL_i_c)
                                    MyPath.AddLine(XC_Int, EL_i_c, Xf_i, EL_i_c)
                                    MyPath.AddLine(Xf_i, EL_i_c, Xf_i, EL_f_c)
                                    MyPath.AddLine(Xf_i, EL_f_c, Xi_i, EL_f_c)
                                    MyPath.AddLine(Xi_i, EL_f_c, Xi_i, EL_i_c)
                                    CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                    If ShowTransparentB Then
                                        CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                    End If
                                    g.FillPath(CBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                '(ii) middle layer
                                If LayEL_i < EL_f And LayEL_i > EL_i And LayEL_f >= EL_i And LayEL_f <= EL_f Then
                                    ' Both layer bounds cut the surface: XC_Int is where the top
                                    ' meets it and Xc is where the bottom meets it.
                                    XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_i, EL_i, XO_i, EL_f, XO_f)
                                    XC_Int = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                    XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_f, EL_i, XO_i, EL_f, XO_f)
                                    Xc = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                    ' Quad bounded by the surface between the two cuts, the layer
                                    ' top, the right edge of the segment and the layer bottom.
                                    MyPath.AddLine(Xc, EL_f_c, XC_Int, EL_i_c)
                                    MyPath.AddLine(XC_Int, EL_i_c, Xf_i, EL_i_c)
                                    MyPath.AddLine(Xf_i, EL_i_c, Xf_i, EL_f_c)
                                    MyPath.AddLine(Xf_i, EL_f_c, Xc, EL_f_c)
                                    CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                    If ShowTransparentB Then
                                        CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                    End If
                                    g.FillPath(CBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                '(iii) Bottom layer
                                If LayEL_i >= EL_f And LayEL_f >= EL_i And LayEL_f < EL_f Then
                                    ' Only the bottom cuts the surface, and the top is at or above
                                    ' EL_f. The triangle runs from that cut up the surface to the
                                    ' right end, down the right edge, and back along the layer
                                    ' bottom.
                                    XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_f, EL_i, XO_i, EL_f, XO_f)
                                    Xc = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                    MyPath.AddLine(Xc, EL_f_c, Xf_i, Yf_i)
                                    MyPath.AddLine(Xf_i, Yf_i, Xf_i, EL_f_c)
                                    MyPath.AddLine(Xf_i, EL_f_c, Xc, EL_f_c)
                                    CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                    If ShowTransparentB Then
                                        CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                    End If
                                    g.FillPath(CBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                ' First layer only: the wedge between the rising surface and the
                                ' first layer top is filled as well. This needs that top to be at
                                ' or above EL_i and below EL_f.
                                If A = 1 Then
                                    If LayEL_i >= EL_i And LayEL_i < EL_f Then
                                        XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_i, EL_i, XO_i, EL_f, XO_f)
                                        Xc = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                        MyPath.AddLine(Xc, EL_i_c, Xf_i, Yf_i)
                                        MyPath.AddLine(Xf_i, Yf_i, Xf_i, EL_i_c)
                                        MyPath.AddLine(Xf_i, EL_i_c, Xc, EL_i_c)
                                        ' Soils(0) gives the colour for ground above the first
                                        ' layer, regardless of the boring's layer indices.
                                        CBrush.Color = P3.Soils(0).Color
                                        If ShowTransparentB Then
                                            CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                        End If
                                        g.FillPath(CBrush, MyPath)
                                        MyPath.Reset()
                                    End If
                                End If
                            End If
                            ' Layer top above both ends and bottom at or below both. The surface
                            ' segment itself becomes the top edge of a quad down to the layer
                            ' bottom. This test runs for every slope, including a flat segment.
                            If LayEL_i > EL_i And LayEL_i > EL_f And LayEL_f <= EL_f And LayEL_f <= EL_i Then
                                'Simple Quad
                                MyPath.AddLine(Xi_i, Yi_i, Xf_i, Yf_i)
                                MyPath.AddLine(Xf_i, Yf_i, Xf_i, EL_f_c)
                                MyPath.AddLine(Xf_i, EL_f_c, Xi_i, EL_f_c)
                                MyPath.AddLine(Xi_i, EL_f_c, Xi_i, Yi_i)
                                CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                If ShowTransparentB Then
                                    CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                End If
                                g.FillPath(CBrush, MyPath)
                                MyPath.Reset()
                            End If
                            ' Surface falls toward the right end: mirror of the rising cases, with
                            ' the cut polygons anchored on the left edge instead of the right.
                            ' Example with EL_i = 20 and EL_f = 10: a layer from 15 to 5 matches
                            ' (i), 18 to 12 matches (ii) and 25 to 12 matches (iii).
                            If EL_f < EL_i Then
                                '(i) top lower left
                                If LayEL_i <= EL_i And LayEL_i > EL_f And LayEL_f < EL_f Then
                                    XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_i, EL_i, XO_i, EL_f, XO_f)
                                    XC_Int = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                    ' Along the layer top from the left edge to the cut, down the
                                    ' surface to the right end, down to the layer bottom, back
                                    ' left and up the left edge.
                                    MyPath.AddLine(Xi_i, EL_i_c, XC_Int, EL_i_c)
                                    MyPath.AddLine(XC_Int, EL_i_c, Xf_i, Yf_i)
                                    MyPath.AddLine(Xf_i, Yf_i, Xf_i, EL_f_c)
                                    MyPath.AddLine(Xf_i, EL_f_c, Xi_i, EL_f_c)
                                    MyPath.AddLine(Xi_i, EL_f_c, Xi_i, EL_i_c)
                                    CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                    If ShowTransparentB Then
                                        CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                    End If
                                    g.FillPath(CBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                '(ii) middle layer
                                If LayEL_i < EL_i And LayEL_i > EL_f And LayEL_f >= EL_f And LayEL_f <= EL_i Then
                                    ' XC_Int is the top's cut and Xc the bottom's cut on the
                                    ' falling surface.
                                    XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_i, EL_i, XO_i, EL_f, XO_f)
                                    XC_Int = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                    XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_f, EL_i, XO_i, EL_f, XO_f)
                                    Xc = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                    ' Along the layer top from the left edge to its cut, down the
                                    ' surface to the bottom's cut, back along the layer bottom and
                                    ' up the left edge.
                                    MyPath.AddLine(Xi_i, EL_i_c, XC_Int, EL_i_c)
                                    MyPath.AddLine(XC_Int, EL_i_c, Xc, EL_f_c)
                                    MyPath.AddLine(Xc, EL_f_c, Xi_i, EL_f_c)
                                    MyPath.AddLine(Xi_i, EL_f_c, Xi_i, EL_i_c)
                                    CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                    If ShowTransparentB Then
                                        CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                    End If
                                    g.FillPath(CBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                '(iii) Bottom layer
                                If LayEL_i >= EL_i And LayEL_f >= EL_f And LayEL_f < EL_i Then
                                    XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_f, EL_i, XO_i, EL_f, XO_f)
                                    Xc = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                    ' Triangle down the surface from the left end to the bottom's
                                    ' cut, back along the layer bottom and up the left edge.
                                    MyPath.AddLine(Xi_i, Yi_i, Xc, EL_f_c)
                                    MyPath.AddLine(Xc, EL_f_c, Xi_i, EL_f_c)
                                    MyPath.AddLine(Xi_i, EL_f_c, Xi_i, Yi_i)
                                    CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                    If ShowTransparentB Then
                                        CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                    End If
                                    g.FillPath(CBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                ' First-layer wedge between the falling surface and the layer top,
                                ' filled with Soils(0).
                                If A = 1 Then
                                    If LayEL_i >= EL_f And LayEL_i < EL_i Then
                                        XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_i, EL_i, XO_i, EL_f, XO_f)
                                        Xc = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                        MyPath.AddLine(Xi_i, Yi_i, Xc, EL_i_c)
                                        MyPath.AddLine(Xc, EL_i_c, Xi_i, EL_i_c)
                                        MyPath.AddLine(Xi_i, EL_i_c, Xi_i, Yi_i)
                                        CBrush.Color = P3.Soils(0).Color
                                        If ShowTransparentB Then
                                            CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                        End If
                                        g.FillPath(CBrush, MyPath)
                                        MyPath.Reset()
                                    End If
                                End If
                            End If
                            ' Both segment ends stand above the layer top. Only for A = 1 is the
                            ' band between the surface and that top filled, using Soils(0).
                            If LayEL_i < EL_i And LayEL_i < EL_f Then
                                'Simple Quad
                                If A = 1 Then
                                    MyPath.AddLine(Xi_i, Yi_i, Xf_i, Yf_i)
                                    MyPath.AddLine(Xf_i, Yf_i, Xf_i, EL_i_c)
                                    MyPath.AddLine(Xf_i, EL_i_c, Xi_i, EL_i_c)
                                    MyPath.AddLine(Xi_i, EL_i_c, Xi_i, Yi_i)
                                    CBrush.Color = P3.Soils(0).Color
                                    If ShowTransparentB Then
                                        CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                    End If
                                    g.FillPath(CBrush, MyPath)
                                    MyPath.Reset()
                                End If
                            End If
                        Next A
                    End If
                Next AA

                ' Same per-layer cases, now on the strip beside the wall from MyW.X to MyW.X +
                ' MyAnchorSpace + MyOffSet.
                XO_i = MyW.X
                XO_f = MyW.X + MyAnchorSpace + MyOffSet
                ' Both ends get the same elevation, so the segment is flat. The EL_f > EL_i and
                ' EL_f < EL_i blocks therefore never match here. Only the full rectangle, the
                ' simple quad and the first-layer band can be drawn.
                EL_i = Math.Min(MySurface(NumLayers).Y, MyST.SurfaceR(0).Y)
                EL_f = Math.Min(MySurface(NumLayers).Y, MyST.SurfaceR(0).Y)

                Xi = (MyXo + (XO_i - Xmin) * XDIR * XScale)
                yi = (MyYo + (EL_i - Ymin) * YDIR * YScale)
                Xf = (MyXo + (XO_f - Xmin) * XDIR * XScale)
                yf = (MyYo + (EL_f - Ymin) * YDIR * YScale)


                ' The strip is drawn only when MyAnchorSpace + MyOffSet is positive.
                If XO_i < XO_f Then
                    For A = 1 To NLayers
                        LayEL_i = P3.Borings(BindexXX).MyLayers(A).EL
                        LayEL_i = Math.Max(LayEL_i, BotELX)
                        If A + 1 <= NLayers Then
                            LayEL_f = P3.Borings(BindexXX).MyLayers(A + 1).EL
                            LayEL_f = Math.Max(LayEL_f, BotELX)
                        Else
                            LayEL_f = BotELX
                        End If

                        ' Layer bounds and BotELX clipping work as in the segment loop.
                        EL_i_c = (MyYo + (LayEL_i - Ymin) * YDIR * YScale)
                        EL_f_c = (MyYo + (LayEL_f - Ymin) * YDIR * YScale)
                        ' Full rectangle when the layer top is at or below the strip's surface.
                        If LayEL_i <= EL_i And LayEL_i <= EL_f Then
                            MyPath.AddLine(Xi, EL_i_c, Xf, EL_i_c)
                            MyPath.AddLine(Xf, EL_i_c, Xf, EL_f_c)
                            MyPath.AddLine(Xf, EL_f_c, Xi, EL_f_c)
                            MyPath.AddLine(Xi, EL_f_c, Xi, EL_i_c)
                            CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                            If ShowTransparentB Then
                                CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                            End If
                            g.FillPath(CBrush, MyPath)
                            MyPath.Reset()
                        End If
                        If EL_f > EL_i Then
                            '(i) top lower left
                            If LayEL_i <= EL_f And LayEL_i > EL_i And LayEL_f < EL_i Then
                                XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_i, EL_i, XO_i, EL_f, XO_f)
                                XC_Int = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                MyPath.AddLine(Xi, yi, XC_Int, EL_i_c)
                                MyPath.AddLine(XC_Int, EL_i_c, Xf, EL_i_c)
                                MyPath.AddLine(Xf, EL_i_c, Xf, EL_f_c)
                                MyPath.AddLine(Xf, EL_f_c, Xi, EL_f_c)
                                MyPath.AddLine(Xi, EL_f_c, Xi, EL_i_c)
                                CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                If ShowTransparentB Then
                                    CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                End If
                                g.FillPath(CBrush, MyPath)
                                MyPath.Reset()
                            End If
                            '(ii) middle layer
                            If LayEL_i < EL_f And LayEL_i > EL_i And LayEL_f >= EL_i And LayEL_f <= EL_f Then
                                XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_i, EL_i, XO_i, EL_f, XO_f)
                                XC_Int = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_f, EL_i, XO_i, EL_f, XO_f)
                                Xc = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                MyPath.AddLine(Xc, EL_f_c, XC_Int, EL_i_c)
                                MyPath.AddLine(XC_Int, EL_i_c, Xf, EL_i_c)
                                MyPath.AddLine(Xf, EL_i_c, Xf, EL_f_c)
                                MyPath.AddLine(Xf, EL_f_c, Xc, EL_f_c)
                                CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                If ShowTransparentB Then
                                    CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                End If
                                g.FillPath(CBrush, MyPath)
                                MyPath.Reset()
                            End If
                            '(iii) Bottom layer
                            If LayEL_i >= EL_f And LayEL_f >= EL_i And LayEL_f < EL_f Then
                                XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_f, EL_i, XO_i, EL_f, XO_f)
                                Xc = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                MyPath.AddLine(Xc, EL_f_c, Xf, yf)
                                MyPath.AddLine(Xf, yf, Xf, EL_f_c)
                                MyPath.AddLine(Xf, EL_f_c, Xc, EL_f_c)
                                CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                If ShowTransparentB Then
                                    CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                End If
                                g.FillPath(CBrush, MyPath)
                                MyPath.Reset()
                            End If
                            If A = 1 Then
                                If LayEL_i >= EL_i And LayEL_i < EL_f Then
                                    XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_i, EL_i, XO_i, EL_f, XO_f)
                                    Xc = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                    MyPath.AddLine(Xc, EL_i_c, Xf, yf)
                                    MyPath.AddLine(Xf, yf, Xf, EL_i_c)
                                    MyPath.AddLine(Xf, EL_i_c, Xc, EL_i_c)
                                    CBrush.Color = P3.Soils(0).Color
                                    If ShowTransparentB Then
                                        CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                    End If
                                    g.FillPath(CBrush, MyPath)
                                    MyPath.Reset()
                                End If
                            End If
                        End If
                        ' Layer top above the strip surface: quad from that surface down to the
                        ' layer bottom.
                        If LayEL_i > EL_i And LayEL_i > EL_f And LayEL_f <= EL_f And LayEL_f <= EL_i Then
                            'Simple Quad
                            MyPath.AddLine(Xi, yi, Xf, yf)
                            MyPath.AddLine(Xf, yf, Xf, EL_f_c)
                            MyPath.AddLine(Xf, EL_f_c, Xi, EL_f_c)
                            MyPath.AddLine(Xi, EL_f_c, Xi, yi)
                            CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                            If ShowTransparentB Then
                                CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                            End If
                            g.FillPath(CBrush, MyPath)
                            MyPath.Reset()
                        End If
                        If EL_f < EL_i Then
                            '(i) top lower left
                            If LayEL_i <= EL_i And LayEL_i > EL_f And LayEL_f < EL_f Then
                                XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_i, EL_i, XO_i, EL_f, XO_f)
                                XC_Int = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                MyPath.AddLine(Xi, EL_i_c, XC_Int, EL_i_c)
                                MyPath.AddLine(XC_Int, EL_i_c, Xf, yf)
                                MyPath.AddLine(Xf, yf, Xf, EL_f_c)
                                MyPath.AddLine(Xf, EL_f_c, Xi, EL_f_c)
                                MyPath.AddLine(Xi, EL_f_c, Xi, EL_i_c)
                                CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                If ShowTransparentB Then
                                    CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                End If
                                g.FillPath(CBrush, MyPath)
                                MyPath.Reset()
                            End If
                            '(ii) middle layer
                            If LayEL_i < EL_i And LayEL_i > EL_f And LayEL_f >= EL_f And LayEL_f <= EL_i Then
                                XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_i, EL_i, XO_i, EL_f, XO_f)
                                XC_Int = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_f, EL_i, XO_i, EL_f, XO_f)
                                Xc = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                MyPath.AddLine(Xi, EL_i_c, XC_Int, EL_i_c)
                                MyPath.AddLine(XC_Int, EL_i_c, Xc, EL_f_c)
                                MyPath.AddLine(Xc, EL_f_c, Xi, EL_f_c)
                                MyPath.AddLine(Xi, EL_f_c, Xi, EL_i_c)
                                CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                If ShowTransparentB Then
                                    CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                End If
                                g.FillPath(CBrush, MyPath)
                                MyPath.Reset()
                            End If
                            '(iii) Bottom layer
                            If LayEL_i >= EL_i And LayEL_f >= EL_f And LayEL_f < EL_i Then
                                XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_f, EL_i, XO_i, EL_f, XO_f)
                                Xc = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                MyPath.AddLine(Xi, yi, Xc, EL_f_c)
                                MyPath.AddLine(Xc, EL_f_c, Xi, EL_f_c)
                                MyPath.AddLine(Xi, EL_f_c, Xi, yi)
                                CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                If ShowTransparentB Then
                                    CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                End If
                                g.FillPath(CBrush, MyPath)
                                MyPath.Reset()
                            End If
                            If A = 1 Then
                                If LayEL_i >= EL_f And LayEL_i < EL_i Then
                                    XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_i, EL_i, XO_i, EL_f, XO_f)
                                    Xc = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                    MyPath.AddLine(Xi, yi, Xc, EL_i_c)
                                    MyPath.AddLine(Xc, EL_i_c, Xi, EL_i_c)
                                    MyPath.AddLine(Xi, EL_i_c, Xi, yi)
                                    CBrush.Color = P3.Soils(0).Color
                                    If ShowTransparentB Then
                                        CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                    End If
                                    g.FillPath(CBrush, MyPath)
                                    MyPath.Reset()
                                End If
                            End If
                        End If
                        ' Strip surface above the first layer top: the band in between is filled
                        ' with Soils(0).
                        If LayEL_i < EL_i And LayEL_i < EL_f Then
                            'Simple Quad
                            If A = 1 Then
                                MyPath.AddLine(Xi, yi, Xf, yf)
                                MyPath.AddLine(Xf, yf, Xf, EL_i_c)
                                MyPath.AddLine(Xf, EL_i_c, Xi, EL_i_c)
                                MyPath.AddLine(Xi, EL_i_c, Xi, yi)
                                CBrush.Color = P3.Soils(0).Color
                                If ShowTransparentB Then
                                    CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                End If
                                g.FillPath(CBrush, MyPath)
                                MyPath.Reset()
                            End If
                        End If
                    Next A
                End If

                ' Stops before the right surface when asked; Finally still disposes the GDI
                ' objects.
                If DoNotDrawRightSideB Then Exit Sub

                ' Right-surface segments use the same boring, so the layer elevations continue
                ' unchanged on this side.
                NumLayers = MyST.SurfaceR.GetUpperBound(0)

                For PL = 0 To NumLayers - 1
                    XO_i = MyST.SurfaceR(PL).X
                    XO_f = MyST.SurfaceR(PL + 1).X
                    EL_i = MyST.SurfaceR(PL).Y
                    EL_f = MyST.SurfaceR(PL + 1).Y

                    Xi_i = (MyXo + (XO_i - Xmin) * XDIR * XScale)
                    Yi_i = (MyYo + (EL_i - Ymin) * YDIR * YScale)
                    Xf_i = (MyXo + (XO_f - Xmin) * XDIR * XScale)
                    Yf_i = (MyYo + (EL_f - Ymin) * YDIR * YScale)

                    ' For the first right-surface segment only, the left pixel edge moves 3 pixels
                    ' toward smaller screen x. This widens each polygon built on that edge.
                    If PL = 0 Then
                        Xi_i = Xi_i - 3
                    End If
                    If XO_i < XO_f Then
                        For A = 1 To NLayers
                            LayEL_i = P3.Borings(BindexXX).MyLayers(A).EL
                            LayEL_i = Math.Max(LayEL_i, BotELX)

                            If A + 1 <= NLayers Then
                                LayEL_f = P3.Borings(BindexXX).MyLayers(A + 1).EL
                                LayEL_f = Math.Max(LayEL_f, BotELX)
                            Else
                                LayEL_f = BotELX
                            End If

                            EL_i_c = (MyYo + (LayEL_i - Ymin) * YDIR * YScale)
                            EL_f_c = (MyYo + (LayEL_f - Ymin) * YDIR * YScale)
                            ' Rectangle case across the right-surface segment, using the possibly
                            ' widened left edge.
                            If LayEL_i <= EL_i And LayEL_i <= EL_f Then
                                MyPath.AddLine(Xi_i, EL_i_c, Xf_i, EL_i_c)
                                MyPath.AddLine(Xf_i, EL_i_c, Xf_i, EL_f_c)
                                MyPath.AddLine(Xf_i, EL_f_c, Xi_i, EL_f_c)
                                MyPath.AddLine(Xi_i, EL_f_c, Xi_i, EL_i_c)
                                CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                If ShowTransparentB Then
                                    CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                End If
                                g.FillPath(CBrush, MyPath)
                                MyPath.Reset()
                            End If
                            ' Rising-surface cases, built as in the left-surface loop.
                            If EL_f > EL_i Then
                                '(i) top lower left
                                If LayEL_i <= EL_f And LayEL_i > EL_i And LayEL_f < EL_i Then
                                    XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_i, EL_i, XO_i, EL_f, XO_f)
                                    XC_Int = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                    MyPath.AddLine(Xi_i, Yi_i, XC_Int, EL_i_c)
                                    MyPath.AddLine(XC_Int, EL_i_c, Xf_i, EL_i_c)
                                    MyPath.AddLine(Xf_i, EL_i_c, Xf_i, EL_f_c)
                                    MyPath.AddLine(Xf_i, EL_f_c, Xi_i, EL_f_c)
                                    MyPath.AddLine(Xi_i, EL_f_c, Xi_i, EL_i_c)
                                    CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                    If ShowTransparentB Then
                                        CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                    End If
                                    g.FillPath(CBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                '(ii) middle layer
                                If LayEL_i < EL_f And LayEL_i > EL_i And LayEL_f >= EL_i And LayEL_f <= EL_f Then
                                    XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_i, EL_i, XO_i, EL_f, XO_f)
                                    XC_Int = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                    XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_f, EL_i, XO_i, EL_f, XO_f)
                                    Xc = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                    MyPath.AddLine(Xc, EL_f_c, XC_Int, EL_i_c)
                                    MyPath.AddLine(XC_Int, EL_i_c, Xf_i, EL_i_c)
                                    MyPath.AddLine(Xf_i, EL_i_c, Xf_i, EL_f_c)
                                    MyPath.AddLine(Xf_i, EL_f_c, Xc, EL_f_c)
                                    CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                    If ShowTransparentB Then
                                        CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                    End If
                                    g.FillPath(CBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                '(iii) Bottom layer
                                If LayEL_i >= EL_f And LayEL_f >= EL_i And LayEL_f < EL_f Then
                                    XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_f, EL_i, XO_i, EL_f, XO_f)
                                    Xc = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                    MyPath.AddLine(Xc, EL_f_c, Xf_i, Yf_i)
                                    MyPath.AddLine(Xf_i, Yf_i, Xf_i, EL_f_c)
                                    MyPath.AddLine(Xf_i, EL_f_c, Xc, EL_f_c)
                                    CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                    If ShowTransparentB Then
                                        CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                    End If
                                    g.FillPath(CBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                If A = 1 Then
                                    If LayEL_i >= EL_i And LayEL_i < EL_f Then
                                        XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_i, EL_i, XO_i, EL_f, XO_f)
                                        Xc = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                        MyPath.AddLine(Xc, EL_i_c, Xf_i, Yf_i)
                                        MyPath.AddLine(Xf_i, Yf_i, Xf_i, EL_i_c)
                                        MyPath.AddLine(Xf_i, EL_i_c, Xc, EL_i_c)
                                        CBrush.Color = P3.Soils(0).Color
                                        If ShowTransparentB Then
                                            CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                        End If
                                        g.FillPath(CBrush, MyPath)
                                        MyPath.Reset()
                                    End If
                                End If
                            End If
                            ' Simple quad under the right-surface segment.
                            If LayEL_i > EL_i And LayEL_i > EL_f And LayEL_f <= EL_f And LayEL_f <= EL_i Then
                                'Simple Quad
                                MyPath.AddLine(Xi_i, Yi_i, Xf_i, Yf_i)
                                MyPath.AddLine(Xf_i, Yf_i, Xf_i, EL_f_c)
                                MyPath.AddLine(Xf_i, EL_f_c, Xi_i, EL_f_c)
                                MyPath.AddLine(Xi_i, EL_f_c, Xi_i, Yi_i)
                                CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                If ShowTransparentB Then
                                    CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                End If
                                g.FillPath(CBrush, MyPath)
                                MyPath.Reset()
                            End If
                            ' Falling-surface cases; these polygons are anchored on the left edge.
                            If EL_f < EL_i Then
                                '(i) top lower left
                                If LayEL_i <= EL_i And LayEL_i > EL_f And LayEL_f < EL_f Then
                                    XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_i, EL_i, XO_i, EL_f, XO_f)
                                    XC_Int = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                    MyPath.AddLine(Xi_i, EL_i_c, XC_Int, EL_i_c)
                                    MyPath.AddLine(XC_Int, EL_i_c, Xf_i, Yf_i)
                                    MyPath.AddLine(Xf_i, Yf_i, Xf_i, EL_f_c)
                                    MyPath.AddLine(Xf_i, EL_f_c, Xi_i, EL_f_c)
                                    MyPath.AddLine(Xi_i, EL_f_c, Xi_i, EL_i_c)
                                    CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                    If ShowTransparentB Then
                                        CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                    End If
                                    g.FillPath(CBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                '(ii) middle layer
                                If LayEL_i < EL_i And LayEL_i > EL_f And LayEL_f >= EL_f And LayEL_f <= EL_i Then
                                    XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_i, EL_i, XO_i, EL_f, XO_f)
                                    XC_Int = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                    XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_f, EL_i, XO_i, EL_f, XO_f)
                                    Xc = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                    MyPath.AddLine(Xi_i, EL_i_c, XC_Int, EL_i_c)
                                    MyPath.AddLine(XC_Int, EL_i_c, Xc, EL_f_c)
                                    MyPath.AddLine(Xc, EL_f_c, Xi_i, EL_f_c)
                                    MyPath.AddLine(Xi_i, EL_f_c, Xi_i, EL_i_c)
                                    CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                    If ShowTransparentB Then
                                        CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                    End If
                                    g.FillPath(CBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                '(iii) Bottom layer
                                If LayEL_i >= EL_i And LayEL_f >= EL_f And LayEL_f < EL_i Then
                                    XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_f, EL_i, XO_i, EL_f, XO_f)
                                    Xc = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                    MyPath.AddLine(Xi_i, Yi_i, Xc, EL_f_c)
                                    MyPath.AddLine(Xc, EL_f_c, Xi_i, EL_f_c)
                                    MyPath.AddLine(Xi_i, EL_f_c, Xi_i, Yi_i)
                                    CBrush.Color = P3.Soils(P3.Borings(BindexXX).MyLayers(A).LayerIndx).Color
                                    If ShowTransparentB Then
                                        CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                    End If
                                    g.FillPath(CBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                If A = 1 Then
                                    If LayEL_i >= EL_f And LayEL_i < EL_i Then
                                        XI_Int = Mod_Math.Find_VALinBetweenX(LayEL_i, EL_i, XO_i, EL_f, XO_f)
                                        Xc = MyXo + (XI_Int - Xmin) * XDIR * XScale
                                        MyPath.AddLine(Xi_i, Yi_i, Xc, EL_i_c)
                                        MyPath.AddLine(Xc, EL_i_c, Xi_i, EL_i_c)
                                        MyPath.AddLine(Xi_i, EL_i_c, Xi_i, Yi_i)
                                        CBrush.Color = P3.Soils(0).Color
                                        If ShowTransparentB Then
                                            CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                        End If
                                        g.FillPath(CBrush, MyPath)
                                        MyPath.Reset()
                                    End If
                                End If
                            End If
                            ' Band between the right surface and the first layer top, filled with
                            ' Soils(0).
                            If LayEL_i < EL_i And LayEL_i < EL_f Then
                                'Simple Quad
                                If A = 1 Then
                                    MyPath.AddLine(Xi_i, Yi_i, Xf_i, Yf_i)
                                    MyPath.AddLine(Xf_i, Yf_i, Xf_i, EL_i_c)
                                    MyPath.AddLine(Xf_i, EL_i_c, Xi_i, EL_i_c)
                                    MyPath.AddLine(Xi_i, EL_i_c, Xi_i, Yi_i)
                                    CBrush.Color = P3.Soils(0).Color
                                    If ShowTransparentB Then
                                        CBrush.Color = Color.FromArgb(TranLevel, CBrush.Color.R, CBrush.Color.G, CBrush.Color.B)
                                    End If
                                    g.FillPath(CBrush, MyPath)
                                    MyPath.Reset()
                                End If
                            End If
                        Next A
                    End If
                Next PL

            End If
            Finally
                ' Runs on every exit from the Try block, including the early Exit Sub.
                MyPath.Dispose()
                CBrush.Dispose()
                cPen.Dispose()
            End Try

        End Sub







    End Class


End Module
End Namespace
