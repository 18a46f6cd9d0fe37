' Each sprite routine draws one graph element near the origin of the given Graphics, in its own
' local pixel space: a data-point marker, a line segment, a boring log column, a groundwater line
' with its water mark, or a footing. It then records the element on a DetectionPath: the
' data-space anchor in ActualX/ActualY, a Handle pixel, and an outline polygon in the parallel X
' and Y integer arrays. Every routine passes the DetectionPath and start pixels to
' Generate_DetectionPathDrawCoordinates only after the outline is complete. The groundwater
' routine sizes the outline arrays first and lets DrawWaterMark_WithDetectionPath fill the middle
' vertices. Fonts, brushes and paths created here are disposed at the end of each routine.
Imports System.Drawing.Drawing2D
Namespace DEEPEX2014
Partial Module MOD_NewDrawingFunctions
    Partial Public Class DetectionPath
        ''' <summary>
        ''' Set by each sprite routine in the same local pixel space as the X and Y outline arrays.
        ''' </summary>
        Public Handle As Point 'x and y values for the handle for drawing
        ''' <summary>
        ''' Data-space anchor of the drawn element, such as the plotted value, the boring X and top
        ''' layer elevation, or the footing x and its z at the stage.
        ''' </summary>
        Public ActualX As Double
        Public ActualY As Double
        Public DrawAt As Point 'X and Y  for where to draw the handle
        ''' <summary>
        ''' Parallel outline vertex arrays in local pixels. Each sprite routine ReDims them to its
        ''' own length: 4, 8, 9, 11 or 12 entries.
        ''' </summary>
        Public X() As Integer
        Public Y() As Integer
        Public DS_Index As Integer '-1 For newInstance of object ()
        Public Type As Integer
        Public Index As Integer
        Public StageNo As Integer
        ''' <summary>
        ''' The path is created in both constructors, so it exists as soon as the object does. REG
        ''' and PTS are not assigned here.
        ''' </summary>
        Public GRP As GraphicsPath
        Public REG As Region
        Public PTS() As Point
        Public IsSelected As Boolean
        Public IsChecked As Boolean
        ''' <summary>
        ''' Stores the identifiers only. The outline arrays stay unallocated until a sprite routine
        ''' ReDims them.
        ''' </summary>
        Public Sub New(ByVal MyDesignSection As Integer, ByVal MyType As Integer, ByVal MyIndex As Integer, ByVal MyStageNo As Integer)
            DS_Index = MyDesignSection
            Type = MyType
            Index = MyIndex
            StageNo = MyStageNo
            GRP = New GraphicsPath()
            IsSelected = False
        End Sub
        ''' <summary>
        ''' Leaves every Integer identifier at its default of 0 and creates only the path.
        ''' </summary>
        Public Sub New()
            GRP = New GraphicsPath()
            IsSelected = False
        End Sub
    End Class

    ''' <summary>
    ''' Draws a point marker at pixel (h, hh) and outlines it with a diamond of radius RR around
    ''' that spot. The outline grows to include the value label when one is shown.
    ''' </summary>
    Public Sub Draw_PointSprite(ByRef g As Graphics, ByRef MyD As DataSeriesSettings, ByRef MyG As GraphSetting,
                                ByRef Xval As Double, ByRef Yval As Double, ByRef StartPixelX As Integer, ByRef StartPixelY As Integer,
                                ByRef DP As DetectionPath)
        Dim h As Integer, hh As Integer
        Dim i As Integer
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY
        Dim j As Integer
        Dim Xs As Integer, Ys As Integer
        Dim elev As Double, minor_elev As Double, Xref As Double
        Dim MyP, MyP1, MyP2 As PointF
        Dim p As Pen, sb As SolidBrush, FR As Font
        Dim LblStr As String = ""
        FR = New Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Regular)
        sb = New SolidBrush(Color.Black)
        Dim OffXi As Double, OffXj As Double
        Dim xval_Large10 As Double
        If MyG.Xmin >= 10 Then xval_Large10 = Math.Log(MyG.Xmin, 10)
        Dim ExtendDrawingBoundries As Boolean = False
        ' h and hh start equal, so the marker sits on the diagonal from the origin. For example,
        ' MarkSize 4 gives (9, 9).
        h = MyD.MarkSize + 5
        hh = h
        Try
            If MyG.ReverseX = False Then
                i = 1
                elev = MyG.Xmin
            Else
                i = -1
                elev = MyG.Xmax
            End If
            If MyG.ReverseY = False Then
                j = 1
                minor_elev = MyG.Ymin
            Else
                j = -1
                minor_elev = MyG.Ymax
            End If
            ' The pen belongs to the series settings, so it is not disposed here.
            p = MyD.MyPen
            DP.ActualX = Xval
            DP.ActualY = Yval

            'Draw Point Plus Values
            If MyD.ShowXvalues = True Or MyD.ShowYvalues = True Then
                ' Shifting the marker 20 px right and down leaves room for the label drawn at
                ' (h-20, hh-15). For example, MarkSize 4 moves the marker to (29, 29) and the
                ' label to (9, 14).
                hh = hh + 20
                h = h + 20
                ExtendDrawingBoundries = True
            End If

            ''Draw Point
            If MyD.MarkStyle = 0 Then
                Dim kk As Integer, jjj As Integer
                kk = h + 1
                jjj = hh + 1
                g.DrawLine(p, h, hh, kk, jjj)
            End If
            If MyD.MarkStyle > 0 Then
                DrawMark(g, h, hh, MyD)
            End If

            'Print values on graph
            If MyD.ShowXvalues = True And MyD.ShowYvalues = True Then
                LblStr = "(" & Math.Round(Xval, 2) & "," & Math.Round(Yval, 2) & ")"
                g.DrawString(LblStr, FR, sb, h - 20, hh - 15)
            ElseIf MyD.ShowXvalues = False And MyD.ShowYvalues = True Then
                ' The rounded Double is converted implicitly to a string.
                LblStr = Math.Round(Yval, 2)
                g.DrawString(LblStr, FR, sb, h - 20, hh - 15)
            ElseIf MyD.ShowXvalues = True And MyD.ShowYvalues = False Then
                LblStr = Math.Round(Xval, 2).ToString
                g.DrawString(LblStr, FR, sb, h - 20, hh - 15)
            Else
                'Nothing to do here 
            End If
            DP.Handle.X = h
            DP.Handle.Y = hh
            ' The diamond vertices are top, right, bottom, left. For example, MarkSize 4 gives RR
            ' = max(3, 2) = 3 and, with h = hh = 9, X = 9,12,9,6 and Y = 6,9,12,9. Double results
            ' are rounded into the Integer arrays.
            ReDim DP.X(3)
            ReDim DP.Y(3)
            Dim RR As Double
            RR = Math.Max(MyD.MarkSize / 2 + 1, 2)
            DP.X(0) = h
            DP.X(1) = h + RR
            DP.X(2) = h
            DP.X(3) = h - RR
            DP.Y(0) = hh - RR
            DP.Y(1) = hh
            DP.Y(2) = hh + RR
            DP.Y(3) = hh
            ' The outline continues from the top vertex left to the label's x, up to the label's
            ' top, right by the measured label width, and back down to the top vertex's row.
            If ExtendDrawingBoundries = True Then
                ReDim Preserve DP.X(8)
                ReDim Preserve DP.Y(8)
                DP.X(4) = DP.X(0)
                DP.Y(4) = DP.Y(0)
                DP.X(5) = h - 20
                DP.Y(5) = DP.Y(4)
                ' The width is measured with the same font as the drawn label, before FR is
                ' disposed.
                Dim W As SizeF = g.MeasureString(LblStr, FR)
                DP.X(6) = DP.X(5)
                DP.Y(6) = hh - 15
                DP.X(7) = DP.X(6) + W.ToPointF.X
                DP.Y(7) = DP.Y(6)
                DP.X(8) = DP.X(7)
                DP.Y(8) = DP.Y(4)
            End If
            ' This call must come after every vertex is set, because it works from the finished
            ' X/Y arrays.
            Generate_DetectionPathDrawCoordinates(DP, MyG, StartPixelX, StartPixelY)
        Catch ex As Exception

        End Try
        ' These are reached even after a swallowed exception, since the Catch is empty.
        FR.Dispose()
        sb.Dispose()
    End Sub
    ''' <summary>
    ''' Draws a segment from the fixed start (5, 5) to an end offset by the scaled value
    ''' differences. The outline is a thin band around the segment.
    ''' </summary>
    Public Sub Draw_LineSprite(ByRef g As Graphics, ByRef MyD As DataSeriesSettings, ByRef MyG As GraphSetting,
                               ByRef Xval1 As Double, ByRef Yval1 As Double, ByRef Xval2 As Double, ByRef Yval2 As Double,
                               ByRef StartPixelX As Integer, ByRef StartPixelY As Integer, ByRef DP As DetectionPath)
        Dim i As Integer, j As Integer
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY
        Dim d, m As Integer
        Dim p As Integer, q As Integer
        Dim Xs As Integer, Ys As Integer
        Dim elev As Double, minor_elev As Double, Xref As Double
        Dim MyP, MyP1, MyP2 As PointF
        Dim P1 As Pen, sb As SolidBrush, FR As Font
        FR = New Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Regular)
        sb = New SolidBrush(Color.Black)
        Dim OffXi As Double, OffXj As Double
        Dim xval_Large10 As Double
        If MyG.Xmin >= 10 Then xval_Large10 = Math.Log(MyG.Xmin, 10)

        Dim myOffX As Integer = 5
        Dim myOffY As Integer = 5
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        Try

            If MyG.ReverseX = False Then
                i = 1
                elev = MyG.Xmin
            Else
                i = -1
                elev = MyG.Xmax
            End If
            If MyG.ReverseY = False Then
                j = 1
                minor_elev = MyG.Ymin
            Else
                j = -1
                minor_elev = MyG.Ymax
            End If
            P1 = MyD.MyPen
            d = myOffX
            If MyG.LogScaleX = True Then
                d = myOffX
            End If
            m = myOffY
            ' p is the horizontal pixel span plus 5, and i flips the direction on a reversed axis.
            ' For example, Xval1=2, Xval2=6 and ScaleX=10 give p=45. With a log X axis the span
            ' uses the difference of base-10 logs.
            p = myOffX + (Xval2 - Xval1) * i * ScaleX
            If MyG.LogScaleX = True Then
                p = myOffX + (Math.Log(Xval2, 10) - Math.Log(Xval1, 10)) * i * ScaleX
            End If
            ' q is the vertical span built the same way, with j set from ReverseY.
            q = myOffY + (Yval2 - Yval1) * j * ScaleY
            DP.ActualX = Xval1
            DP.ActualY = Yval1
            ' A negative end is moved back into positive pixels by shifting both ends right by
            ' |p|. For example, p=-15 gives d=20 and p=0.
            If p < d Then
                d = d + Math.Abs(p)
                p = p + Math.Abs(p)
            End If
            ' This works like the horizontal case with an extra 5 px. For example, q=-10 gives
            ' m=20 and q=5.
            If q < m Then
                m = m + Math.Abs(q) + 5
                q = q + Math.Abs(q) + 5
            End If
            DP.Handle.X = d
            DP.Handle.Y = m
            g.DrawLine(P1, d, m, p, q)
            ' Builds a band 2 px high around the segment. It is passed to Offset_Path with the
            ' same arrays as input and output, and the result is copied into DP.
            Dim xA(3), yA(3) As Double
            xA(0) = d
            xA(1) = p
            xA(2) = p
            xA(3) = d
            yA(0) = m + 1
            yA(1) = q + 1
            yA(2) = q - 1
            yA(3) = m - 1
            Try
                ' If this throws, DP.X and DP.Y keep their earlier contents, because the ReDim
                ' comes after it, and the detection path is still generated.
                Offset_Path(xA, yA, xA, yA, 1, True)
                ReDim DP.X(3)
                ReDim DP.Y(3)
                For k As Integer = 0 To 3
                    DP.X(k) = xA(k)
                    DP.Y(k) = yA(k)
                Next
            Catch ex As Exception

            End Try
            Generate_DetectionPathDrawCoordinates(DP, MyG, StartPixelX, StartPixelY)
        Catch ex As Exception

        End Try
        FR.Dispose()
        sb.Dispose()
    End Sub
    ''' <summary>
    ''' Draws a boring as a 10-px-wide column of coloured layer rectangles. Each layer has its name
    ''' and, when enabled, its unit weight and strength text. The column is placed so that half the
    ''' widest label fits to its left.
    ''' </summary>
    Public Sub DrawBoringSection_Sprite(ByRef g As Graphics, ByVal MyB As Boring, ByVal MyG As GraphSetting, ByVal MyN As Integer,
                                        ByRef DS As DesignSection, ByRef StartPixelX As Integer, ByRef StartPixelY As Integer,
                                        ByRef DP As DetectionPath, ByRef Soils As List(Of Soil))
        Dim i As Integer
        Dim MyP As PointF
        Dim P As Pen
        P = New Pen(Color.Black)
        P.Width = 1
        Dim h As Integer
        Dim j, k, l, m As Integer
        Dim MyFont As Font
        Dim MyFont1 As Font
        MyFont = New Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Regular)
        MyFont1 = New Font("Microsoft Sans Serif", 7, Drawing.FontStyle.Regular)
        Dim sb As SolidBrush = New SolidBrush(Color.Black)
        Dim sb1 As SolidBrush = New SolidBrush(Color.Black)
        Dim LblStr As String = ""
        Dim StrInfo As String()
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY
        Dim nL As Integer = MyB.Nlayers()
        Dim l_offset As Integer
        Dim l_leftOffset As Integer = 10
        Dim coh, fr As Double
        Dim imSoil As String
        Dim xOffset As Integer = 20
        Dim n_info As Integer
        Dim TopElev As Double
        ' MyLayers is indexed from 1. Pixel rows are measured down from the higher of the boring
        ' surface and the first layer top, plus a 20 px margin. For example, TopElev 100, EL 95
        ' and ScaleY 4 give l = 40.
        TopElev = Math.Max(MyB.Z, MyB.MyLayers(1).EL)
        l = xOffset + (TopElev - MyB.MyLayers(1).EL) * ScaleY
        ' m is the pixel row of the graph's Ymin, used as the bottom of the last layer.
        m = Math.Abs(TopElev - MyG.Ymin) * ScaleY + xOffset
        ' j is not assigned before this point, so h starts at 0.
        h = j
        ' Have to Find The Maximum Label Width.....
        ReDim StrInfo(nL)

        ' The widest label starts with the boring name and grows over the per-layer info strings.
        Dim max_Lbl_W As Int32 = g.MeasureString(MyB.Name, MyFont).ToPointF.X
        If Show_Soil_CF = True Then
            For i = 1 To nL

                coh = Math.Round(Soils(MyB.MyLayers(i).LayerIndx).c, 0)
                fr = Math.Round(Soils(MyB.MyLayers(i).LayerIndx).FR, 2)
                imSoil = "c= "
                If Soils(MyB.MyLayers(i).LayerIndx).SoilType = SoilTypes.CoH_Soil Then
                    ' Only cohesive soils change the prefix and values, chosen by the
                    ' UndrainedAnalysis of section MyN in stage 0. Mode 0 uses c' with friction,
                    ' mode 1 uses Su with zero friction, and mode 2 uses Su but zeroes friction
                    ' only for soils flagged undrained.
                    Select Case DS.Staging(0).S(MyN).UndrainedAnalysis
                        Case 0
                            imSoil = "c'= "
                            coh = Soils(MyB.MyLayers(i).LayerIndx).c
                            fr = Math.Round(Soils(MyB.MyLayers(i).LayerIndx).FR, 2)
                        Case 1
                            imSoil = "Su="
                            coh = Soils(MyB.MyLayers(i).LayerIndx).Su
                            fr = 0
                        Case 2
                            imSoil = "Su"
                            coh = Soils(MyB.MyLayers(i).LayerIndx).Su
                            If Soils(MyB.MyLayers(i).LayerIndx).IsUndrained = True Then fr = 0
                    End Select
                End If
                StrInfo(i) = "gt= " & Math.Round(Soils(MyB.MyLayers(i).LayerIndx).gt, 3) & " " & DS.ProjectInfo.UnitDS & ", " & imSoil & Math.Round(coh, 0) & " " & DS.ProjectInfo.UnitC
                StrInfo(i) = StrInfo(i) & ", Fr= " & fr & " deg"
                max_Lbl_W = Math.Max(max_Lbl_W, g.MeasureString(StrInfo(i), MyFont).ToPointF.X)
            Next
        End If
        ' Centres the column on half the widest label. For example, a 80 px label gives h = 40.
        h = h + max_Lbl_W / 2

        ' SHOW BORING NAME      ERASE LINE 

        Dim txt As String = MyB.Name
        Dim W As SizeF = g.MeasureString(MyB.Name, MyFont)
        ' k is the row of the boring surface Z. The name is drawn 15 px above it and centred on
        ' the column at h + 5.
        k = xOffset + (TopElev - MyB.Z) * ScaleY
        g.DrawString(txt, MyFont, sb1, h + l_leftOffset / 2 - 0.5 * W.ToPointF.X, k - 15)

        DP.ActualX = MyB.X
        DP.ActualY = MyB.MyLayers(1).EL

        ' The 8-vertex outline runs down the column's left side (0-1), across the bottom (2), and
        ' up its right side (3). It then goes out to the right label edge (4), up to the name row
        ' (5), across to the left label edge (6), and back down (7).
        ReDim DP.X(7)
        ReDim DP.Y(7)

        DP.X(0) = h
        DP.X(1) = DP.X(0)
        DP.X(2) = h + l_leftOffset
        DP.X(3) = DP.X(2)
        DP.X(6) = DP.X(0) - max_Lbl_W / 2
        DP.X(4) = DP.X(0) + max_Lbl_W / 2 + l_leftOffset
        DP.X(5) = DP.X(4)
        DP.X(7) = DP.X(6)

        DP.Y(0) = l
        DP.Y(7) = DP.Y(0)
        DP.Y(6) = k - 15
        DP.Y(5) = DP.Y(6)
        DP.Y(4) = DP.Y(0)
        DP.Y(3) = DP.Y(0)
        DP.Handle.X = h + l_leftOffset / 2
        DP.Handle.Y = l
        For i = 1 To nL
            l = xOffset + (TopElev - MyB.MyLayers(i).EL) * ScaleY
            sb.Color = Soils(MyB.MyLayers(i).LayerIndx).Color
            If i < nL Then
                ' Thickness is the elevation drop to the next layer times ScaleY, never negative.
                ' For example, EL 95 to 85 with ScaleY 4 gives 40 px. If Ymin is 90 the layer is
                ' cut there, giving 20 px.
                l_offset = Math.Max(0, (MyB.MyLayers(i).EL - MyB.MyLayers(i + 1).EL) * ScaleY)
                If MyB.MyLayers(i).EL > MyG.Ymin And MyB.MyLayers(i + 1).EL < MyG.Ymin Then
                    l_offset = Math.Max(0, (MyB.MyLayers(i).EL - MyG.Ymin) * ScaleY)
                End If
            Else
                ' The last layer extends down to the Ymin row m.
                l_offset = Math.Max(0, m - l)
            End If
            ' This is overwritten on every pass, skipped layers included, so the outline bottom
            ' ends at the last layer processed.
            DP.Y(1) = l + l_offset
            DP.Y(2) = DP.Y(1)
            ' Layers whose top lies below Ymin are not drawn, but they have already updated the
            ' outline bottom.
            If MyB.MyLayers(i).EL < MyG.Ymin Then
                Continue For
            End If
            ' DRAW SOIL BACKGROUND
            g.FillRectangle(sb, h, l, l_leftOffset, l_offset)
            g.DrawRectangle(P, h, l, l_leftOffset, l_offset)


            ' SHOW SOIL LAYER NAME
            txt = Soils(MyB.MyLayers(i).LayerIndx).Name
            W = g.MeasureString(txt, MyFont)
            g.DrawString(txt, MyFont, sb1, h + l_leftOffset / 2 - 0.5 * W.ToPointF.X, l + l_offset / 2 - 4)

            ' SHOW GAMMA C FR INFO
            If Show_Soil_CF = True Then
                W = g.MeasureString(StrInfo(i), MyFont)
                ' The info line sits 10 px below the layer name, so both are centred on the column
                ' around mid-layer.
                g.DrawString(StrInfo(i), MyFont, sb1, h + l_leftOffset / 2 - 0.5 * W.ToPointF.X, l + 10 + l_offset / 2 - 4)

                Try

                Catch ex As Exception

                End Try
            End If
        Next
        Generate_DetectionPathDrawCoordinates(DP, MyG, StartPixelX, StartPixelY)
        P.Dispose()
        MyFont.Dispose()
        MyFont1.Dispose()
        sb.Dispose()
        sb1.Dispose()
    End Sub
    ''' <summary>
    ''' Draws the water table as a horizontal line at y=20 from x=0 with a water mark at its
    ''' midpoint. The left side spans from the graph's left limit to the wall and uses Z. The right
    ''' side spans from the wall's right face to the right limit and uses Zexc.
    ''' </summary>
    Public Sub DrawGroundWaterTable_SPRITE(ByRef g As Graphics, ByVal MyWT As GroundWaterStageData, ByVal MyST As Stage, ByVal MyStage As Integer,
                                            ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation,
                                            ByRef myWL As WallInstance, ByRef UseCustomXLIMs As Boolean, ByRef XcL1 As Double, ByRef XcR1 As Double,
                                            ByRef StartPixelX As Integer, ByRef StartPixelY As Integer, ByRef DP As DetectionPath, ByRef DrawRightSide As Boolean)
        Dim h As Integer, hh As Integer
        Dim RW As Integer
        Dim BW As Integer
        Dim WT As Integer
        RW = 8 'Retaining Wall Width *****************
        BW = 20
        WT = 8
        Dim P, P1 As Pen
        Dim sb As SolidBrush
        P = New Pen(Color.DimGray)
        sb = New SolidBrush(Color.LightBlue)

        Dim i1 As Integer
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY
        Dim j As Integer
        Dim xref, elev As Double
        Dim X, X1, Y, Y1 As Integer
        Dim AddTxtLen As Integer = 0
        ' OffXj is never assigned, so it adds 0 to the line end.
        Dim OffXj As Integer
        Dim DistMargin1 As Integer = 30
        i1 = 1
        xref = MyG.Xmin
        j = -1
        elev = MyG.Ymax
        P.Width = 1
        P.Color = Color.Blue
        ' Erase Line 
        Y1 = 20
        ' Eleven slots are used. This routine sets 0, 5, 6 and 10 around the line, and
        ' DrawWaterMark_WithDetectionPath sets 1-4 and 7-9 around the mark.
        ReDim DP.X(10)
        ReDim DP.Y(10)
        Dim DrawTankAt As Integer
        If DrawRightSide = False Then
            X = 0
            ' For example, wall X=10, Xmin=0 and ScaleX=5 give X1=50, so the mark is centred at
            ' x=25.
            X1 = OffXj + (myWL.X - MyG.Xmin) * i1 * ScaleX
            DP.ActualX = MyG.Xmin
            If UseCustomXLIMs = True Then
                X = 0
                X1 = OffXj + (myWL.X - XcL1) * i1 * ScaleX
                DP.ActualX = XcL1
            End If
            Y = Y1
            DP.ActualY = MyWT.Z
            ' A level outside the project's top and bottom draws nothing and leaves the outline as
            ' zeros. On this side the handle is still set; on the right side it is set only when
            ' drawn.
            If MyWT.Z > MyI.Top Or MyWT.Z < MyI.Bottom Then
            Else
                g.DrawLine(P, X, Y1, X1, Y)
                Call DrawWaterMark_WithDetectionPath(g, (X + X1) / 2, (Y1 + Y) / 2, DP)
                DP.X(0) = X
                DP.Y(0) = Y1 - 1
                DP.Y(5) = Y1 - 1
                DP.X(5) = X1
                DP.X(6) = X1
                DP.Y(6) = Y1 + 1
                DP.X(10) = X
                DP.Y(10) = Y1 + 1
            End If
            DP.Handle.X = X
            DP.Handle.Y = Y1
        Else
            X = 0
            Y1 = 20
            ' The right-side length runs from the wall's right face, X+W, to Xmax or the custom
            ' right limit XcR1.
            X1 = OffXj + (MyG.Xmax - myWL.X - myWL.W) * i1 * ScaleX
            DP.ActualX = myWL.X + myWL.W
            If UseCustomXLIMs = True Then
                X1 = OffXj + (XcR1 - myWL.X - myWL.W) * i1 * ScaleX
                DP.ActualX = myWL.X + myWL.W
            End If
            Y = Y1
            DP.ActualY = MyWT.Zexc
            If MyWT.Zexc > MyI.Top Or MyWT.Zexc < MyI.Bottom Then
            Else
                g.DrawLine(P, X, Y1, X1, Y)
                Call DrawWaterMark_WithDetectionPath(g, (X + X1) / 2, (Y1 + Y) / 2, DP)
                DP.X(0) = X
                DP.Y(0) = Y1 - 1
                DP.Y(5) = Y1 - 1
                DP.X(5) = X1
                DP.X(6) = X1
                DP.Y(6) = Y1 + 1
                DP.X(10) = X
                DP.Y(10) = Y1 + 1
                DP.Handle.X = X
                DP.Handle.Y = Y1
            End If
        End If
        Generate_DetectionPathDrawCoordinates(DP, MyG, StartPixelX, StartPixelY)
        P.Dispose()
        sb.Dispose()
    End Sub
    ''' <summary>
    ''' Draws a downward-pointing triangle with its apex 4 px above MyY and a 20 px base 14 px above
    ''' MyY. Below it are three ripple lines that narrow by 3 px per side. The caller must have
    ''' sized DP.X and DP.Y to at least 10 entries.
    ''' </summary>
    Public Sub DrawWaterMark_WithDetectionPath(ByRef g As Graphics, ByVal MyX As Integer, ByVal MyY As Integer, ByRef DP As DetectionPath)
        Dim P As Pen = New Pen(Color.Blue)
        Dim sb As SolidBrush = New SolidBrush(Color.LightBlue)

        Dim x1, x2, y1, y2, y3 As Integer
        Dim h As Integer = 4
        Dim j As Integer
        Dim aPath As Drawing2D.GraphicsPath
        aPath = New Drawing2D.GraphicsPath
        Dim TW As Integer 'triangle dimension in plan
        TW = 20
        x1 = MyX - TW / 2
        x2 = MyX + TW / 2
        y1 = MyY - TW / 2 - h
        y2 = y1
        y3 = MyY - h
        ' Consecutive AddLine calls are joined, so the filled and outlined path closes into the
        ' triangle.
        aPath.Reset()
        aPath.AddLine(MyX, y3, x1, y1)
        aPath.AddLine(x1, y1, x2, y1)
        aPath.AddLine(MyX, y3, x1, y1)
        g.FillPath(sb, aPath)
        g.DrawPath(P, aPath)

        DP.X(1) = MyX - 1
        DP.X(2) = x1
        DP.X(3) = x2
        DP.X(4) = MyX + 1
        DP.Y(1) = MyY - 1
        DP.Y(2) = y1
        DP.Y(3) = y1
        DP.Y(4) = MyY - 1

        ' Ripples are drawn at MyY+4, +7 and +10 with widths 20, 14 and 8.
        For j = 0 To 2
            y1 = MyY + h + 3 * j
            x1 = MyX - TW / 2 + 3 * j
            x2 = MyX + TW / 2 - 3 * j
            g.DrawLine(P, x1, y1, x2, y1)
        Next
        ' The lower outline points lie 4 px beyond the triangle's base corners at MyY+1, with the
        ' bottom point at MyY+13, just below the last ripple.
        DP.X(7) = DP.X(3) + h
        DP.X(8) = MyX
        DP.X(9) = DP.X(2) - h
        DP.Y(7) = MyY + 1
        DP.Y(8) = y1 + 3
        DP.Y(9) = MyY + 1
        P.Dispose()
        sb.Dispose()
        aPath.Dispose()
    End Sub
    ''' <summary>
    ''' Draws a footing as a vertical stem from y=25 down to a slab, with optional load and name
    ''' text above. At stage MyN an active footing is filled and outlined in solid black with red
    ''' text. Otherwise it is a dashed gray outline with light gray text.
    ''' </summary>
    Public Sub Draw_FootingSprite(ByRef g As Graphics, ByRef SCLx As Double, ByRef SCLy As Double, ByRef F As Footing,
                                  ByRef MyG As GraphSetting, ByVal MyN As Integer,
                                  ByRef MyI As ProjectInformation, ByRef DRAW_NAME As Boolean, ByRef DRAW_LOAD As Boolean,
                                  ByRef StartPixelX As Integer, ByRef StartPixelY As Integer, ByRef DP As DetectionPath)
        Dim P As Pen = New Pen(Color.Black)
        P.Width = 1
        Dim x1, x2, x3, y1, y2, y3 As Integer
        Dim MyFont As Font
        MyFont = New Font("Arial", 8, Drawing.FontStyle.Regular)
        Dim sb As SolidBrush = New SolidBrush(Color.Black)
        Dim sbText As SolidBrush = New SolidBrush(Color.Black)
        Dim w As Integer
        Dim hL As Integer, hT As Integer
        Dim MaxTxtWidth As Integer
        Dim txttmp As String = ""
        Dim txtLoad As String = ""
        Dim xoffset As Integer = 20
        Dim yoffset As Integer = 25
        Dim lineW As Integer
        If DRAW_NAME = True Then
            Try
                txttmp = F.Name & "(3D)"
                MaxTxtWidth = g.MeasureString(txttmp, MyFont).ToSize.Width
            Catch ex As Exception

            End Try
        End If
        If DRAW_LOAD = True Then
            Try
                ' If formatting the load fails, txtLoad keeps whatever was assigned and the width
                ' from the name text stands.
                txtLoad = Math.Round(F.P(MyN), 2)
                txtLoad = txtLoad & " " & MyI.UnitF
                MaxTxtWidth = Math.Max(MaxTxtWidth, g.MeasureString(txtLoad, MyFont).ToSize.Width)
            Catch exx As Exception

            End Try
        End If
        Dim myW As Double
        ' Projects the plan size onto the section through THETA in degrees. For example, Bx=2 and
        ' By=1 give 2 at 0° and about 1 at 90°.
        myW = Math.Abs(F.Bx * Math.Cos(F.THETA * Math.PI / 180)) + Math.Abs(F.By * Math.Sin(F.THETA * Math.PI / 180))

        lineW = 4
        ' The stem is at least 4 px wide or 20% of the scaled slab width.
        lineW = Math.Max(lineW, myW * 0.2 * SCLx)
        ' The centre line is 20 px plus half the wider of the text and the slab. For example, 60
        ' px of text and a 40 px slab give xoffset = 50.
        xoffset = xoffset + Math.Max(MaxTxtWidth * 0.5, myW * 0.5 * SCLx)
        x1 = xoffset - lineW / 2
        y1 = yoffset
        hL = F.L * SCLy
        y2 = yoffset + hL

        w = myW * SCLx
        w = Math.Max(w, 5)
        x2 = xoffset - 0.5 * w
        ' The slab is at least 5 px both thick and wide.
        hT = Math.Max(F.T * SCLy, 5)
        y3 = y2 + hT
        x3 = xoffset + 0.5 * w
        sb.Color = Color.LightGray
        P.DashStyle = Drawing2D.DashStyle.Dash
        P.Color = Color.Gray
        sbText.Color = Color.LightGray
        Dim aPath As Drawing2D.GraphicsPath
        aPath = New Drawing2D.GraphicsPath
        aPath.AddLine(x2, y2, x3, y2)
        aPath.AddLine(x3, y2, x3, y3)
        aPath.AddLine(x3, y3, x2, y3)
        aPath.CloseFigure()

        If F.IsActive(MyN) = True Then
            g.FillPath(sb, aPath)
            g.FillRectangle(sb, x1, y1, lineW, hL)
            P.DashStyle = Drawing2D.DashStyle.Solid
            P.Color = Color.Black
            sbText.Color = Color.Red
        End If
        g.DrawPath(P, aPath)
        g.DrawRectangle(P, x1, y1, lineW, hL)
        Dim TopTextPoint As Integer = 0
        If DRAW_LOAD = True Then
            Dim sz As SizeF = g.MeasureString(txtLoad, MyFont)
            ' The load text sits 12 px above the stem and the name 22 px above. Both are centred
            ' on the stem's left edge x1, and TopTextPoint ends at the higher one drawn.
            g.DrawString(txtLoad, MyFont, sbText, x1 - sz.Width * 0.5, yoffset - 12)
            TopTextPoint = yoffset - 12
        End If
        If DRAW_NAME = True Then
            Dim sz As SizeF = g.MeasureString(txttmp, MyFont)
            g.DrawString(txttmp, MyFont, sbText, x1 - sz.Width * 0.5, yoffset - 22)
            TopTextPoint = yoffset - 22
        End If
        DP.ActualX = F.x
        DP.ActualY = F.z(MyN)
        DP.Handle.X = xoffset
        DP.Handle.Y = y3
        ' The 8-vertex outline goes down the stem's left side, around the slab's left, bottom and
        ' right edges, and back up the stem's right side.
        ReDim DP.X(7)
        ReDim DP.Y(7)
        DP.X(0) = x1
        DP.X(1) = x1
        DP.X(2) = x2
        DP.X(3) = x2
        DP.X(4) = x3
        DP.X(5) = x3
        DP.X(6) = x1 + lineW
        DP.X(7) = DP.X(6)
        DP.Y(0) = y1
        DP.Y(1) = y2
        DP.Y(2) = y2
        DP.Y(3) = y3
        DP.Y(4) = y3
        DP.Y(5) = y2
        DP.Y(6) = y2
        DP.Y(7) = y1
        ' Four more vertices box the text. The box rises from the stem top to TopTextPoint and
        ' spans MaxTxtWidth centred on xoffset, with 5 px extra on the left.
        If DRAW_LOAD = True Or DRAW_NAME = True Then
            ReDim Preserve DP.X(11)
            ReDim Preserve DP.Y(11)
            DP.X(8) = xoffset + 0.5 * MaxTxtWidth
            DP.X(9) = DP.X(8)
            DP.X(10) = xoffset - 0.5 * MaxTxtWidth - 5
            DP.X(11) = DP.X(10)
            DP.Y(8) = DP.Y(7)
            DP.Y(9) = TopTextPoint
            DP.Y(10) = DP.Y(9)
            DP.Y(11) = DP.Y(8)
        End If
        Generate_DetectionPathDrawCoordinates(DP, MyG, StartPixelX, StartPixelY)
        P.Dispose()
        MyFont.Dispose()
        sb.Dispose()
        sbText.Dispose()
        aPath.Dispose()
    End Sub


End Module
End Namespace
