' Paints the soil cross-section of a stage as filled polygons on a Graphics surface, one pass per
' ground-surface segment. The left surface points are copied into a working list. For wall type 7
' the list is extended with cutter points and the first right-surface point. Each segment is then
' filled either with the single layer's colour down to the project bottom, or, when there are
' several layers, by slicing every layer band against the segment slope. A level strip across the
' wall width and the right surface are painted the same way. The detection path DP is first reset
' to the full graph rectangle and is handed to Generate_DetectionPathDrawCoordinates at the end.
Imports DEEPEX2014.ModMain
Namespace DEEPEX2014
Partial Module MOD_NewDrawingFunctions


#Region "Drawing"

  ''' <summary>
  ''' g receives the fills and DP is overwritten. World coordinates map to pixels as x -&gt; (x -
  ''' Xmin)*ScaleX and y -&gt; (Ymax - y)*ScaleY. For example, with Xmin 0, ScaleX 10, Ymax 10 and
  ''' ScaleY 10 the point (2.5, 8) lands at pixel (25, 20). Storing these Double results in Integer
  ''' variables rounds them to the nearest integer, with halves going to the even one.
  ''' </summary>
  Public Sub DrawLayers_SPRITE(ByRef g As System.Drawing.Graphics, ByRef MyST As MOD_StageClass.Stage,
                               ByRef MyW As MOD_WallTemplate.WallInstance, ByRef MyG As MODgraphs.GraphSetting,
                               ByRef MyI As MODprojectInfo.ProjectInformation,
                               ByRef StartPixelX As Integer, ByRef StartPixelY As Integer,
                               ByRef MyBindex As Integer, ByRef R As MOD_RT_WALL.RT_Wall, ByRef DP As DetectionPath, ByRef P3 As MOD_3D_Project.Project3D_Deep)
    ' OffX and OffY are never assigned, so every pixel offset below is 0.
    Dim OffX As Integer, OffY As Integer
    Dim XI() As Double
    Dim B As DEEPEX2014.ModMain.Dpoint()
    ' bi selects the boring in P3.Borings whose layers define every band painted below.
    Dim bi As Integer = MyBindex
    ' ZB is the lowest elevation painted; layer tops and bottoms are raised to it, and it is the
    ' base of every single-layer fill.
    Dim ZB As Double = MyI.Bottom
    Dim PATH As New Drawing2D.GraphicsPath
    Dim Sx = MyG.ScaleX
    Dim sy = MyG.ScaleY
    Dim f, g0, p, k, u As Integer, xb, yb As Double, N1, N2 As Integer
    Dim L1, L2 As Integer
    Dim Px, Y As Integer
    Dim NB As Integer
    Dim xr As Double
    Dim i As Integer, j As Integer
    Dim Ntot As Integer
    Dim x1 As Double
    Dim y1 As Double
    Dim x2 As Double
    Dim y2 As Double
    Dim b1 As Double
    Dim b2 As Double
    ' One brush is reused for every fill; its Color is set just before each FillPath.
    Dim Br As New SolidBrush(Color.Black)
    Dim PEn As New Pen(Color.Red)
    pen.Width = 3
    ' k = 1 keeps x increasing to the right; u = -1 flips y so that higher elevations map to
    ' smaller pixel rows.
    k = 1
    xb = MyG.Xmin
    u = -1
    yb = MyG.Ymax

    ' DP gets its handle at the pixel origin and its anchor at the graph's top-left world corner
    ' (Xmin, Ymax).
    DP.Handle.X = 0
    DP.Handle.Y = 0
    DP.ActualX = MyG.Xmin
    DP.ActualY = MyG.Ymax

    ' The four corners run clockwise from the top-left pixel: (0,0), (w,0), (w,h), (0,h), where w
    ' = ScaleX*(Xmax-Xmin) and h = ScaleY*(Ymax-Ymin), each rounded by CInt.
    ReDim DP.X(3)
    ReDim DP.Y(3)
    DP.X(0) = 0
    DP.X(1) = CInt(Sx * (MyG.Xmax - MyG.Xmin))
    DP.X(2) = DP.X(1)
    DP.X(3) = DP.X(0)
    DP.Y(0) = 0
    DP.Y(1) = 0
    DP.Y(2) = CInt(sy * (MyG.Ymax - MyG.Ymin))
    DP.Y(3) = DP.Y(2)
    ' B is filled point by point, so the points appended below are added only to B.
    NB = MyST.SurfaceL.GetUpperBound(0)
    ReDim B(NB)
    For i = 0 To NB
      B(i) = MyST.SurfaceL(i)
    Next
    '-Find Intersection
    If MyW.WallType() = 7 Then
      ' Runs only when R.y(1) equals R.y(2) and R.y(2) exceeds MyW.X.
      If (R.y(1) = R.y(2)) And R.y(2) > MyW.X Then
        ' XI receives values that are used below as x positions along the elevation of the last
        ' left point; bx False skips every append in this block.
        Dim bx = Mod_Math.Inter_ClosedPath_MultiYatX(R.y, R.x, XI, B(NB).Y, False)
        If bx = True Then
          For i = 0 To XI.GetUpperBound(0)
            ' Only crossings left of the first right-surface point are kept. Each is given the
            ' elevation of the point before it, so all of them share the last left elevation.
            If XI(i) < MyST.SurfaceR(0).X Then
              NB += 1
              ReDim Preserve B(NB)
              B(NB).X = XI(i)
              B(NB).Y = B(NB - 1).Y
            End If
          Next
          'Add Cutter ELevation
          NB += 1
          ReDim Preserve B(NB)
          B(NB).X = R.x(2)
          B(NB).Y = R.y(2)
        End If
      End If
      NB += 1
      ReDim Preserve B(NB)
      ' This append happens whenever the wall type is 7, even when no cutter point was added.
      B(NB) = MyST.SurfaceR(0)
    End If
    ' p is the pixel row of the bottom ZB, the base of every single-layer trapezoid.
    p = OffY + (ZB - yb) * u * sy
    ' MyLayers is indexed from 1 to Ntot. With Ntot of 0 or less, neither branch paints anything
    ' and only DP is set.
    Ntot = P3.Borings(bi).Nlayers()
    If Ntot = 1 Then
      ' Each segment i..i+1 becomes a trapezoid: along the surface, down the right edge to row p,
      ' back along the bottom, and up the left edge. Because Ntot is 1 here, MyLayers(Ntot) is the
      ' only layer.
      For i = 0 To NB - 1
        Ntot = P3.Borings(bi).Nlayers()
        If Ntot = 1 Then
          L1 = OffX + (B(i).X - xb) * k * Sx
          L2 = OffY + (B(i).Y - yb) * u * sy
          N1 = OffX + (B(i + 1).X - xb) * k * Sx
          N2 = OffY + (B(i + 1).Y - yb) * u * sy
          PATH.AddLine(L1, L2, N1, N2)
          PATH.AddLine(N1, N2, N1, p)
          PATH.AddLine(N1, p, L1, p)
          PATH.AddLine(L1, p, L1, L2)
          ' The fill colour is the soil picked by the layer's LayerIndx.
          Br.Color = P3.Soils(P3.Borings(bi).MyLayers(Ntot).LayerIndx).Color
          g.FillPath(Br, PATH)
          ' Reset is needed because AddLine keeps extending the same figure; without it, each fill
          ' would repaint all earlier polygons in the new colour.
          PATH.Reset()
        End If
      Next
      'from Last Bpoint To WALL
      If Ntot = 1 Then
        ' This strip runs from the last point in B rightward to the wall's far edge MyW.X + MyW.W,
        ' held level at that point's elevation.
        L1 = OffX + (B(NB).X - xb) * k * Sx
        L2 = OffY + (B(NB).Y - yb) * u * sy
        N1 = OffX + (MyW.X + MyW.W - xb) * k * Sx
        N2 = L2
        PATH.AddLine(L1, L2, N1, N2)
        PATH.AddLine(N1, N2, N1, p)
        PATH.AddLine(N1, p, L1, p)
        PATH.AddLine(L1, p, L1, L2)
        Br.Color = P3.Soils(P3.Borings(bi).MyLayers(Ntot).LayerIndx).Color
        g.FillPath(Br, PATH)
        PATH.Reset()
      End If
      ' NB now indexes the right surface, and the same trapezoid fill runs over its segments.
      NB = MyST.SurfaceR.GetUpperBound(0)
      p = OffY + (ZB - yb) * u * sy
      For i = 0 To NB - 1
        Ntot = P3.Borings(bi).Nlayers()
        If Ntot = 1 Then
          L1 = OffX + (MyST.SurfaceR(i).X - xb) * k * Sx
          L2 = OffY + (MyST.SurfaceR(i).Y - yb) * u * sy
          N1 = OffX + (MyST.SurfaceR(i + 1).X - xb) * k * Sx
          N2 = OffY + (MyST.SurfaceR(i + 1).Y - yb) * u * sy
          PATH.AddLine(L1, L2, N1, N2)
          PATH.AddLine(N1, N2, N1, p)
          PATH.AddLine(N1, p, L1, p)
          PATH.AddLine(L1, p, L1, L2)
          Br.Color = P3.Soils(P3.Borings(bi).MyLayers(Ntot).LayerIndx).Color
          g.FillPath(Br, PATH)
          PATH.Reset()
        End If
      Next
    End If
    PATH.Reset()
    ' Multi-layer case: each surface segment is intersected with every layer band from b1 down to
    ' b2, and only the part under the surface is filled.
    If Ntot > 1 Then
      ' NB is read again because the wall type 7 block may have lengthened B.
      NB = B.GetUpperBound(0)
      For i = 0 To NB - 1
        x1 = B(i).X
        x2 = B(i + 1).X
        y1 = B(i).Y
        y2 = B(i + 1).Y
        L1 = OffX + (x1 - xb) * k * Sx
        L2 = OffY + (y1 - yb) * u * sy
        N1 = OffX + (x2 - xb) * k * Sx
        N2 = OffY + (y2 - yb) * u * sy
        ' Segments with x1 >= x2, such as vertical steps, are skipped and leave no fill.
        If x1 < x2 Then
          For j = 1 To Ntot
            ' b1 is the top of layer j and b2 its bottom, which is the next layer's top or ZB for
            ' the last layer; both are raised to at least ZB. Example: tops 8, 5 and 2 with ZB 3
            ' give bands 8-5, 5-3 and 3-3, and the last one has zero height.
            b1 = P3.Borings(bi).MyLayers(j).EL
            b1 = Math.Max(b1, ZB)
            If (j + 1) <= Ntot Then
              b2 = P3.Borings(bi).MyLayers(j + 1).EL
              b2 = Math.Max(b2, ZB)
            Else
              b2 = ZB
            End If
            ' g0 and f are the pixel rows of the band top and bottom; g0 <= f whenever b1 >= b2.
            g0 = OffY + (b1 - yb) * u * sy
            f = OffY + (b2 - yb) * u * sy
            'Are at top right
            If b1 <= y1 And b1 <= y2 Then
              PATH.AddLine(L1, g0, N1, g0)
              PATH.AddLine(N1, g0, N1, f)
              PATH.AddLine(N1, f, L1, f)
              PATH.AddLine(L1, f, L1, g0)
              Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
              g.FillPath(Br, PATH)
              PATH.Reset()
            End If
            ' Rising segment, with the right end higher. The cases below split on where b1 and b2
            ' fall relative to y1 and y2; the returned xr is mapped to a pixel column where the
            ' slope meets a band edge.
            If y2 > y1 Then
              'BOrE are Upper right

              If (b1 <= y2) And (b1 > y1) And (b2 < y1) Then
                xr = Mod_Math.Find_VALinBetweenX(b1, y1, x1, y2, x2)
                Px = OffX + (xr - xb) * k * Sx
                PATH.AddLine(L1, L2, Px, g0)
                PATH.AddLine(Px, g0, N1, g0)
                PATH.AddLine(N1, g0, N1, f)
                PATH.AddLine(N1, f, L1, f)
                PATH.AddLine(L1, f, L1, g0)
                Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
                g.FillPath(Br, PATH)
                PATH.Reset()
              End If
              ' Both band edges cross the slope, b1 at column Px and b2 at column Y (Y holds a
              ' pixel column here). The fill runs up the slope between them, across the top to the
              ' right edge, and down.
              If (b1 < y2) And (b1 > y1) And (b2 >= y1) And (b2 <= y2) Then
                xr = Mod_Math.Find_VALinBetweenX(b1, y1, x1, y2, x2)
                Px = OffX + (xr - xb) * k * Sx
                xr = Mod_Math.Find_VALinBetweenX(b2, y1, x1, y2, x2)
                Y = OffX + (xr - xb) * k * Sx

                PATH.AddLine(Y, f, Px, g0)
                PATH.AddLine(Px, g0, N1, g0)
                PATH.AddLine(N1, g0, N1, f)
                PATH.AddLine(N1, f, Y, f)
                Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
                g.FillPath(Br, PATH)
                PATH.Reset()
              End If
              ' Only the bottom b2 crosses the slope, at column Y, and the top is at or above the
              ' right end, so the fill is a triangle between the slope, the right edge and the
              ' band bottom.
              If (b1 >= y2) And (b2 >= y1) And (b2 < y2) Then
                xr = Mod_Math.Find_VALinBetweenX(b2, y1, x1, y2, x2)
                Y = OffX + (xr - xb) * k * Sx
                PATH.AddLine(Y, f, N1, N2)
                PATH.AddLine(N1, N2, N1, f)
                PATH.AddLine(N1, f, Y, f)
                Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
                g.FillPath(Br, PATH)
                PATH.Reset()
              End If
              'Above and Below:
              If j = 1 Then
                If (b1 >= y1) And (b1 < y2) Then
                  xr = Mod_Math.Find_VALinBetweenX(b1, y1, x1, y2, x2)
                  Px = OffX + (xr - xb) * k * Sx
                  PATH.AddLine(Px, g0, N1, N2)
                  PATH.AddLine(N1, N2, N1, g0)
                  PATH.AddLine(N1, g0, Px, g0)
                  Br.Color = P3.Soils(0).Color
                  g.FillPath(Br, PATH)
                  PATH.Reset()
                End If
              End If
            End If
            ' The band spans the whole segment height, with its top above both ends and its bottom
            ' at or below both, so the fill is a quadrilateral from the surface down to row f.
            If (b1 > y1) And (b1 > y2) And (b2 <= y2) And (b2 <= y1) Then
              PATH.AddLine(L1, L2, N1, N2)
              PATH.AddLine(N1, N2, N1, f)
              PATH.AddLine(N1, f, L1, f)
              PATH.AddLine(L1, f, L1, L2)
              Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
              g.FillPath(Br, PATH)
              PATH.Reset()
            End If
            ' Falling segment, with the left end higher. These cases mirror the rising ones, with
            ' the cut pieces sitting against the left edge.
            If y2 < y1 Then
              'BOrE are Upper right
              If (b1 <= y1) And (b1 > y2) And (b2 < y2) Then
                xr = Mod_Math.Find_VALinBetweenX(b1, y1, x1, y2, x2)
                Px = OffX + (xr - xb) * k * Sx
                PATH.AddLine(L1, g0, Px, g0)
                PATH.AddLine(Px, g0, N1, N2)
                PATH.AddLine(N1, N2, N1, f)
                PATH.AddLine(N1, f, L1, f)
                PATH.AddLine(L1, f, L1, g0)
                Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
                g.FillPath(Br, PATH)
                PATH.Reset()
              End If
              ' Both edges cross the slope: the fill runs along the top to Px, down the slope to
              ' column Y on the band bottom, and back along the bottom to the left edge.
              If (b1 < y1) And (b1 > y2) And (b2 >= y2) And (b2 <= y1) Then
                xr = Mod_Math.Find_VALinBetweenX(b1, y1, x1, y2, x2)
                Px = OffX + (xr - xb) * k * Sx
                xr = Mod_Math.Find_VALinBetweenX(b2, y1, x1, y2, x2)
                Y = OffX + (xr - xb) * k * Sx

                PATH.AddLine(L1, g0, Px, g0)
                PATH.AddLine(Px, g0, Y, f)
                PATH.AddLine(Y, f, L1, f)
                PATH.AddLine(L1, f, L1, g0)
                Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
                g.FillPath(Br, PATH)
                PATH.Reset()
              End If
              ' Only the bottom crosses, at column Y, so a triangle is filled between the left
              ' edge, the slope and the band bottom.
              If (b1 >= y1) And (b2 >= y2) And (b2 < y1) Then
                xr = Mod_Math.Find_VALinBetweenX(b2, y1, x1, y2, x2)
                Y = OffX + (xr - xb) * k * Sx
                PATH.AddLine(L1, L2, Y, f)
                PATH.AddLine(Y, f, L1, f)
                PATH.AddLine(L1, f, L1, L2)
                Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
                g.FillPath(Br, PATH)
                PATH.Reset()
              End If
              'Above and Below: ()
              If j = 1 Then
                If (b1 >= y2) And (b1 < y1) Then
                  xr = Mod_Math.Find_VALinBetweenX(b1, y1, x1, y2, x2)
                  Px = OffX + (xr - xb) * k * Sx
                  PATH.AddLine(L1, L2, Px, g0)
                  PATH.AddLine(Px, g0, L1, g0)
                  PATH.AddLine(L1, g0, L1, L2)
                  Br.Color = P3.Soils(0).Color
                  g.FillPath(Br, PATH)
                  PATH.Reset()
                End If
              End If
            End If

            '' ''draw the under layer if depth higher than under layer
            If (b1 < y1) And (b1 < y2) And (j = 1) Then
              PATH.AddLine(L1, L2, N1, N2)
              PATH.AddLine(N1, N2, N1, g0)
              PATH.AddLine(N1, g0, L1, g0)
              PATH.AddLine(L1, g0, L1, L2)
              Br.Color = P3.Soils(0).Color
              g.FillPath(Br, PATH)
              PATH.Reset()

            End If
          Next
        End If
      Next
      'Take care of last segment at Wall
      x1 = MyW.X
      ' The wall segment is level at MyW.Top across the wall width. Because y1 equals y2, neither
      ' the rising nor the falling cases can fire, leaving only the rectangle, the full-span case
      ' and the Soils(0) strip.
      x2 = MyW.X + MyW.W
      y1 = MyW.Top
      y2 = MyW.Top
      L1 = OffX + (x1 - xb) * k * Sx
      L2 = OffY + (y1 - yb) * u * sy
      N1 = OffX + (x2 - xb) * k * Sx
      N2 = OffY + (y2 - yb) * u * sy
      If x1 < x2 Then
        ' The per-layer logic is the same as in the left-surface loop above.
        For j = 1 To Ntot
          b1 = P3.Borings(bi).MyLayers(j).EL
          b1 = Math.Max(b1, ZB)
          If (j + 1) <= Ntot Then
            b2 = P3.Borings(bi).MyLayers(j + 1).EL
            b2 = Math.Max(b2, ZB)
          Else
            b2 = ZB
          End If
          g0 = OffY + (b1 - yb) * u * sy
          f = OffY + (b2 - yb) * u * sy
          'Are at top right
          If b1 <= y1 And b1 <= y2 Then
            PATH.AddLine(L1, g0, N1, g0)
            PATH.AddLine(N1, g0, N1, f)
            PATH.AddLine(N1, f, L1, f)
            PATH.AddLine(L1, f, L1, g0)
            Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
            g.FillPath(Br, PATH)
            PATH.Reset()
          End If
          If y2 > y1 Then
            'BOrE are Upper right

            If (b1 <= y2) And (b1 > y1) And (b2 < y1) Then
              xr = Mod_Math.Find_VALinBetweenX(b1, y1, x1, y2, x2)
              Px = OffX + (xr - xb) * k * Sx
              PATH.AddLine(L1, L2, Px, g0)
              PATH.AddLine(Px, g0, N1, g0)
              PATH.AddLine(N1, g0, N1, f)
              PATH.AddLine(N1, f, L1, f)
              PATH.AddLine(L1, f, L1, g0)
              Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
              g.FillPath(Br, PATH)
              PATH.Reset()
            End If
            If (b1 < y2) And (b1 > y1) And (b2 >= y1) And (b2 <= y2) Then
              xr = Mod_Math.Find_VALinBetweenX(b1, y1, x1, y2, x2)
              Px = OffX + (xr - xb) * k * Sx
              xr = Mod_Math.Find_VALinBetweenX(b2, y1, x1, y2, x2)
              Y = OffX + (xr - xb) * k * Sx

              PATH.AddLine(Y, f, Px, g0)
              PATH.AddLine(Px, g0, N1, g0)
              PATH.AddLine(N1, g0, N1, f)
              PATH.AddLine(N1, f, Y, f)
              Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
              g.FillPath(Br, PATH)
              PATH.Reset()
            End If
            If (b1 >= y2) And (b2 >= y1) And (b2 < y2) Then
              xr = Mod_Math.Find_VALinBetweenX(b2, y1, x1, y2, x2)
              Y = OffX + (xr - xb) * k * Sx
              PATH.AddLine(Y, f, N1, N2)
              PATH.AddLine(N1, N2, N1, f)
              PATH.AddLine(N1, f, Y, f)
              Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
              g.FillPath(Br, PATH)
              PATH.Reset()
            End If
            'Above and Below:
            If j = 1 Then
              If (b1 >= y1) And (b1 < y2) Then
                xr = Mod_Math.Find_VALinBetweenX(b1, y1, x1, y2, x2)
                Px = OffX + (xr - xb) * k * Sx
                PATH.AddLine(Px, g0, N1, N2)
                PATH.AddLine(N1, N2, N1, g0)
                PATH.AddLine(N1, g0, Px, g0)
                Br.Color = P3.Soils(0).Color
                g.FillPath(Br, PATH)
                PATH.Reset()
              End If
            End If
          End If
          If (b1 > y1) And (b1 > y2) And (b2 <= y2) And (b2 <= y1) Then
            PATH.AddLine(L1, L2, N1, N2)
            PATH.AddLine(N1, N2, N1, f)
            PATH.AddLine(N1, f, L1, f)
            PATH.AddLine(L1, f, L1, L2)
            Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
            g.FillPath(Br, PATH)
            PATH.Reset()
          End If
          If y2 < y1 Then
            'BOrE are Upper right
            If (b1 <= y1) And (b1 > y2) And (b2 < y2) Then
              xr = Mod_Math.Find_VALinBetweenX(b1, y1, x1, y2, x2)
              Px = OffX + (xr - xb) * k * Sx
              PATH.AddLine(L1, g0, Px, g0)
              PATH.AddLine(Px, g0, N1, N2)
              PATH.AddLine(N1, N2, N1, f)
              PATH.AddLine(N1, f, L1, f)
              PATH.AddLine(L1, f, L1, g0)
              Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
              g.FillPath(Br, PATH)
              PATH.Reset()
            End If
            If (b1 < y1) And (b1 > y2) And (b2 >= y2) And (b2 <= y1) Then
              xr = Mod_Math.Find_VALinBetweenX(b1, y1, x1, y2, x2)
              Px = OffX + (xr - xb) * k * Sx
              xr = Mod_Math.Find_VALinBetweenX(b2, y1, x1, y2, x2)
              Y = OffX + (xr - xb) * k * Sx

              PATH.AddLine(L1, g0, Px, g0)
              PATH.AddLine(Px, g0, Y, f)
              PATH.AddLine(Y, f, L1, f)
              PATH.AddLine(L1, f, L1, g0)
              Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
              g.FillPath(Br, PATH)
              PATH.Reset()
            End If
            If (b1 >= y1) And (b2 >= y2) And (b2 < y1) Then
              xr = Mod_Math.Find_VALinBetweenX(b2, y1, x1, y2, x2)
              Y = OffX + (xr - xb) * k * Sx
              PATH.AddLine(L1, L2, Y, f)
              PATH.AddLine(Y, f, L1, f)
              PATH.AddLine(L1, f, L1, L2)
              Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
              g.FillPath(Br, PATH)
              PATH.Reset()
            End If
            'Above and Below: ()
            If j = 1 Then
              If (b1 >= y2) And (b1 < y1) Then
                xr = Mod_Math.Find_VALinBetweenX(b1, y1, x1, y2, x2)
                Px = OffX + (xr - xb) * k * Sx
                PATH.AddLine(L1, L2, Px, g0)
                PATH.AddLine(Px, g0, L1, g0)
                PATH.AddLine(L1, g0, L1, L2)
                Br.Color = P3.Soils(0).Color
                g.FillPath(Br, PATH)
                PATH.Reset()
              End If
            End If
          End If

          '' ''draw the under layer if depth higher than under layer
          If (b1 < y1) And (b1 < y2) And (j = 1) Then
            PATH.AddLine(L1, L2, N1, N2)
            PATH.AddLine(N1, N2, N1, g0)
            PATH.AddLine(N1, g0, L1, g0)
            PATH.AddLine(L1, g0, L1, L2)
            Br.Color = P3.Soils(0).Color
            g.FillPath(Br, PATH)
            PATH.Reset()

          End If
        Next

      End If

      '2
      NB = MyST.SurfaceR.GetUpperBound(0)
      ' The same per-layer slicing is repeated over the right-surface segments.
      For i = 0 To NB - 1
        x1 = MyST.SurfaceR(i).X
        x2 = MyST.SurfaceR(i + 1).X
        y1 = MyST.SurfaceR(i).Y
        y2 = MyST.SurfaceR(i + 1).Y
        L1 = OffX + (x1 - xb) * k * Sx
        L2 = OffY + (y1 - yb) * u * sy
        N1 = OffX + (x2 - xb) * k * Sx
        N2 = OffY + (y2 - yb) * u * sy
        ' The first right segment starts 3 pixels further left, so its fill overlaps the seam
        ' beside the wall.
        If i = 0 Then
          L1 = L1 - 3
        End If
        If x1 < x2 Then
          For j = 1 To Ntot
            b1 = P3.Borings(bi).MyLayers(j).EL
            b1 = Math.Max(b1, ZB)
            If (j + 1) <= Ntot Then
              b2 = P3.Borings(bi).MyLayers(j + 1).EL
              b2 = Math.Max(b2, ZB)
            Else
              b2 = ZB
            End If
            g0 = OffY + (b1 - yb) * u * sy
            f = OffY + (b2 - yb) * u * sy
            'Are at top right
            If b1 <= y1 And b1 <= y2 Then
              PATH.AddLine(L1, g0, N1, g0)
              PATH.AddLine(N1, g0, N1, f)
              PATH.AddLine(N1, f, L1, f)
              PATH.AddLine(L1, f, L1, g0)
              Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
              g.FillPath(Br, PATH)
              PATH.Reset()
            End If
            If y2 > y1 Then
              'BOrE are Upper right

              If (b1 <= y2) And (b1 > y1) And (b2 < y1) Then
                xr = Mod_Math.Find_VALinBetweenX(b1, y1, x1, y2, x2)
                Px = OffX + (xr - xb) * k * Sx
                PATH.AddLine(L1, L2, Px, g0)
                PATH.AddLine(Px, g0, N1, g0)
                PATH.AddLine(N1, g0, N1, f)
                PATH.AddLine(N1, f, L1, f)
                PATH.AddLine(L1, f, L1, g0)
                Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
                g.FillPath(Br, PATH)
                PATH.Reset()
              End If
              If (b1 < y2) And (b1 > y1) And (b2 >= y1) And (b2 <= y2) Then
                xr = Mod_Math.Find_VALinBetweenX(b1, y1, x1, y2, x2)
                Px = OffX + (xr - xb) * k * Sx
                xr = Mod_Math.Find_VALinBetweenX(b2, y1, x1, y2, x2)
                Y = OffX + (xr - xb) * k * Sx

                PATH.AddLine(Y, f, Px, g0)
                PATH.AddLine(Px, g0, N1, g0)
                PATH.AddLine(N1, g0, N1, f)
                PATH.AddLine(N1, f, Y, f)
                Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
                g.FillPath(Br, PATH)
                PATH.Reset()
              End If
              If (b1 >= y2) And (b2 >= y1) And (b2 < y2) Then
                xr = Mod_Math.Find_VALinBetweenX(b2, y1, x1, y2, x2)
                Y = OffX + (xr - xb) * k * Sx
                PATH.AddLine(Y, f, N1, N2)
                PATH.AddLine(N1, N2, N1, f)
                PATH.AddLine(N1, f, Y, f)
                Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
                g.FillPath(Br, PATH)
                PATH.Reset()
              End If
              'Above and Below:
              If j = 1 Then
                If (b1 >= y1) And (b1 < y2) Then
                  xr = Mod_Math.Find_VALinBetweenX(b1, y1, x1, y2, x2)
                  Px = OffX + (xr - xb) * k * Sx
                  PATH.AddLine(Px, g0, N1, N2)
                  PATH.AddLine(N1, N2, N1, g0)
                  PATH.AddLine(N1, g0, Px, g0)
                  Br.Color = P3.Soils(0).Color
                  g.FillPath(Br, PATH)
                  PATH.Reset()
                End If
              End If
            End If
            If (b1 > y1) And (b1 > y2) And (b2 <= y2) And (b2 <= y1) Then
              PATH.AddLine(L1, L2, N1, N2)
              PATH.AddLine(N1, N2, N1, f)
              PATH.AddLine(N1, f, L1, f)
              PATH.AddLine(L1, f, L1, L2)
              Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
              g.FillPath(Br, PATH)
              PATH.Reset()
            End If
            If y2 < y1 Then
              'BOrE are Upper right
              If (b1 <= y1) And (b1 > y2) And (b2 < y2) Then
                xr = Mod_Math.Find_VALinBetweenX(b1, y1, x1, y2, x2)
                Px = OffX + (xr - xb) * k * Sx
                PATH.AddLine(L1, g0, Px, g0)
                PATH.AddLine(Px, g0, N1, N2)
                PATH.AddLine(N1, N2, N1, f)
                PATH.AddLine(N1, f, L1, f)
                PATH.AddLine(L1, f, L1, g0)
                Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
                g.FillPath(Br, PATH)
                PATH.Reset()
              End If
              If (b1 < y1) And (b1 > y2) And (b2 >= y2) And (b2 <= y1) Then
                xr = Mod_Math.Find_VALinBetweenX(b1, y1, x1, y2, x2)
                Px = OffX + (xr - xb) * k * Sx
                xr = Mod_Math.Find_VALinBetweenX(b2, y1, x1, y2, x2)
                Y = OffX + (xr - xb) * k * Sx

                PATH.AddLine(L1, g0, Px, g0)
                PATH.AddLine(Px, g0, Y, f)
                PATH.AddLine(Y, f, L1, f)
                PATH.AddLine(L1, f, L1, g0)
                Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
                g.FillPath(Br, PATH)
                PATH.Reset()
              End If
              If (b1 >= y1) And (b2 >= y2) And (b2 < y1) Then
                xr = Mod_Math.Find_VALinBetweenX(b2, y1, x1, y2, x2)
                Y = OffX + (xr - xb) * k * Sx
                PATH.AddLine(L1, L2, Y, f)
                PATH.AddLine(Y, f, L1, f)
                PATH.AddLine(L1, f, L1, L2)
                Br.Color = P3.Soils(P3.Borings(bi).MyLayers(j).LayerIndx).Color
                g.FillPath(Br, PATH)
                PATH.Reset()
              End If
              'Above and Below: ()
              If j = 1 Then
                If (b1 >= y2) And (b1 < y1) Then
                  xr = Mod_Math.Find_VALinBetweenX(b1, y1, x1, y2, x2)
                  Px = OffX + (xr - xb) * k * Sx
                  PATH.AddLine(L1, L2, Px, g0)
                  PATH.AddLine(Px, g0, L1, g0)
                  PATH.AddLine(L1, g0, L1, L2)
                  Br.Color = P3.Soils(0).Color
                  g.FillPath(Br, PATH)
                  PATH.Reset()
                End If
              End If
            End If

            '' ''draw the under layer if depth higher than under layer
            If (b1 < y1) And (b1 < y2) And (j = 1) Then
              PATH.AddLine(L1, L2, N1, N2)
              PATH.AddLine(N1, N2, N1, g0)
              PATH.AddLine(N1, g0, L1, g0)
              PATH.AddLine(L1, g0, L1, L2)
              Br.Color = P3.Soils(0).Color
              g.FillPath(Br, PATH)
              PATH.Reset()

            End If
          Next
        End If

      Next
    End If
    ' DP's rectangle, set at the start, is passed on here together with the start pixel position.
    Generate_DetectionPathDrawCoordinates(DP, MyG, StartPixelX, StartPixelY)
    ' The brush, pen and path hold GDI resources and are released here.
    Br.Dispose()
    PEn.Dispose()
    PATH.Dispose()
  End Sub


#End Region


End Module
End Namespace
