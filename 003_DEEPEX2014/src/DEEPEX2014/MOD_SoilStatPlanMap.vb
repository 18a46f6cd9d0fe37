' Builds and draws a plan-view map of one soil statistic across the borings. GenerateFromSet
' averages a value per boring between two elevations into PT, lists the borings that gave no value
' in PTEMPTY, fixes the colour-scale range, and rebuilds the triangulated surface that GetDtm
' caches. The drawing routines map world coordinates to pixels with one flipped-Y transform, then
' fill and contour triangles, draw legend bars and label points. GenerateFromSet must run before
' drawing, because the legend and label methods read PT, MaxVal, MinVal and DIV, which it sets.
Imports ValriLix

Namespace DEEPEX2014
Module MOD_SoilStatPlanMap
    ''' <summary>
    ''' A single module-level instance, so every caller of this module reads and regenerates the
    ''' same map state.
    ''' </summary>
    Public SoilStatPlanView As New SoilStatPlanMap

    Public Class SoilStatPlanMap
        Public ItemType As Integer
        Public SetIndex As Integer
        Public IsVisible As Boolean

        ''' <summary>
        ''' One point per boring that produced a value, with the averaged statistic stored in z;
        ''' this list feeds both the triangulation and the value labels.
        ''' </summary>
        Public PT As New List(Of ValriLix.Entities.sTopoPoint)
        ''' <summary>
        ''' Plan positions of borings that produced no value; only x and y are set.
        ''' </summary>
        Public PTEMPTY As New List(Of ValriLix.Entities.sTopoPoint)
        Public EMPTYRADIUS As Double = 3
        Public EMPTYRESOLUTION As Integer = 8

        ''' <summary>
        ''' Elevation window for averaging; when both are equal, GenerateFromSet replaces them with
        ''' a default window.
        ''' </summary>
        Public ELTOP As Double
        Public ELBOT As Double

        Public SOILTYPE As Integer

        ''' <summary>
        ''' Colour-scale bounds, snapped outward to multiples of DIV by SetMaxMinVals; DIV is the
        ''' legend band width.
        ''' </summary>
        Public MaxVal As Double
        Public MinVal As Double
        Public DIV As Double

        ''' <summary>
        ''' Surface built from PT; GenerateFromSet rebuilds it, and GetDtm(False) returns it without
        ''' rebuilding.
        ''' </summary>
        Private cachedDTM As Dtm.sDtmLite

        ''' <summary>
        ''' Rebuilds PT, PTEMPTY, the scale range and the cached surface from a settings set and a
        ''' boring list; the old point lists are cleared first so nothing carries over between runs.
        ''' </summary>
        Sub GenerateFromSet(ByRef S As MOD_SoilStatisticalSettings.SoilEstimationSet, ByRef B As List(Of MOD_BoringClass.Boring), ByRef MyI As MODprojectInfo.ProjectInformation)
            PT.Clear()
            PTEMPTY.Clear()
            Dim PTL As New List(Of MOD_SoilStatPoint.SoilStatPoint)
            ' An empty window becomes the first layer elevation of B(1) down to ELBOT minus 10
            ' (3.5 when UnitSystem > 1); e.g. ELTOP = ELBOT = 0 with UnitSystem 1 gives ELTOP =
            ' layer EL and ELBOT = -10.
            If ELTOP = ELBOT Then
                ELTOP = B(1).MyLayers(1).EL
                Dim minLayThick As Double = 10.0
                If Project3D.GeneralInfo.UnitSystem > 1 Then minLayThick = 3.5
                ELBOT -= minLayThick
            End If
            ' Points are averaged per boring between ELTOP and ELBOT after the fallback above
            ' runs, so the points match the range shown in the header.
            PTL = MOD_SoilStatisticalSettings.SoilEstimationSet.GenerateListOfAveragePointsBetweenElevations(S.RES, ELTOP, ELBOT, ItemType, B, SOILTYPE)
            If PTL.Count > 0 Then
                For Each P In PTL
                    Dim PN As New Entities.sTopoPoint
                    ' BoringIndex indexes into B, so each averaged point keeps the name of the
                    ' boring it came from.
                    PN.Name = B(P.BoringIndex).Name
                    PN.x = P.x
                    PN.y = P.y
                    PN.z = P.VAL
                    PT.Add(PN)
                Next
            End If

            ' The range comes from the settings set, not from the points just generated, so the
            ' legend scale does not depend on which borings fall inside the window.
            SetMaxMinVals(S, MyI)

            ' Borings are compared against PTL, the averaged list, rather than PT, which holds the
            ' same positions.
            PTEMPTY = GetEmptyPTS(PTL, B)
            GetDtm(True)

        End Sub

        ''' <summary>
        ''' Returns the cached surface when regenerate is False and one exists; otherwise it
        ''' triangulates the current PT again and stores the result.
        ''' </summary>
        Public Function GetDtm(regenerate As Boolean) As Dtm.sDtmLite
            If Not regenerate Then
                If cachedDTM IsNot Nothing Then
                    Return cachedDTM
                End If
            End If

            cachedDTM = StatPointTriangulation(PT)
            Return cachedDTM
        End Function

        ''' <summary>
        ''' Imports the points, triangulates them, turns off triangles the DTM library rejects, and
        ''' then converts the result to the lite form with normalized triangles that DrawTriangle
        ''' reads.
        ''' </summary>
        Function StatPointTriangulation(pointList As List(Of Entities.sTopoPoint)) As Dtm.sDtmLite
            Dim dtm As New Dtm.sDtm
            dtm.importFromTopoPoints(pointList)
            dtm.Triangulate()
            dtm.DisableBadTriangles()
            Dim dtmLite As Dtm.sDtmLite = dtm.generateDTMlite()
            dtmLite.normalizeTriangles(True)
            Return dtmLite
        End Function


        ''' <summary>
        ''' Returns a point for every boring, from index 1 onward, whose X and Y match no averaged
        ''' point, so the map can mark borings with no data in the window.
        ''' </summary>
        Public Function GetEmptyPTS(ByRef vs As List(Of MOD_SoilStatPoint.SoilStatPoint), ByRef B As List(Of MOD_BoringClass.Boring)) As List(Of Entities.sTopoPoint)
            Dim PL As New List(Of Entities.sTopoPoint)
            Dim INDL As New List(Of Integer)
            ' With a single entry there is no boring from index 1 onward to check, so the list
            ' comes back empty.
            If B.Count = 1 Then Return PL
            For I = 1 To B.Count - 1
                Dim FLAG As Boolean = True
                For Each P In vs
                    ' Positions are compared for exact equality, so a point matches only when its
                    ' coordinates were copied from this boring unchanged.
                    If P.x = B(I).X And P.y = B(I).Y Then
                        FLAG = False
                        Exit For
                    End If
                Next
                If FLAG = True Then INDL.Add(I)
            Next

            'add points for empty boreholes
            For Each I In INDL
                Dim N As New Entities.sTopoPoint
                N.x = B(I).X
                N.y = B(I).Y
                PL.Add(N)
            Next

            Return PL
        End Function


        ''' <summary>
        ''' Maps world coordinates to pixels, flipping Y so that Ymax sits at the top; e.g. Xo=50,
        ''' Xmin=100, ScaleX=2, x=110 gives 70, and Yo=30, Ymax=200, ScaleY=2, y=190 gives 50.
        ''' </summary>
        Shared Sub AdjustVertex(ByRef v As CalnotoCad.sVertexType, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As MODgraphs.GraphSetting)
            v.x = Xo + (v.x - MyG.Xmin) * MyG.ScaleX
            v.y = Yo + (MyG.Ymax - v.y) * MyG.ScaleY
        End Sub

        Public Function GetScreenPoint(ByRef v As CalnotoCad.sVertexType) As Point
            ' Assigning the Double coordinates to Integer fields rounds them to the nearest pixel.
            Return New Point With {.X = v.x, .Y = v.y}
        End Function

        ''' <summary>
        ''' Draws a legend in world units: one rectangle per contour step from the level just below
        ''' MinValue to the level just above MaxValue, stacked upward from insY and then mapped to
        ''' pixels.
        ''' </summary>
        Public Sub DrawGradientBar(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, insX As Double, insY As Double, ByRef gradient As ColorGradient, width As Double, verticalScale As Double, ByRef Xo As Integer, ByRef Yo As Integer)

            Dim startLevel As Double = Dtm.sDtmTriangleL.GetBelowContourHeight(gradient.MinValue, gradient.ValueStep)
            Dim endLevel As Double = Dtm.sDtmTriangleL.GetAboveContourHeight(gradient.MaxValue, gradient.ValueStep)

            Dim storePixelCoords As Boolean = True 'change al algo to pixels instead of vertex

            ' Each band is ValueStep * verticalScale tall and starts where the previous one ended,
            ' so the bands tile the bar without gaps.
            For level As Double = startLevel To endLevel Step gradient.ValueStep
                Dim Y As Double = insY + (level - startLevel) * verticalScale
                Dim v0 As New CalnotoCad.sVertexType(insX, Y, 0)
                Dim v1 As New CalnotoCad.sVertexType(insX + width, Y, 0)
                Dim v2 As New CalnotoCad.sVertexType(insX + width, Y + gradient.ValueStep * verticalScale, 0)
                Dim v3 As New CalnotoCad.sVertexType(insX, Y + gradient.ValueStep * verticalScale, 0)

                If storePixelCoords Then
                    AdjustVertex(v0, Xo, Yo, MyG)
                    AdjustVertex(v1, Xo, Yo, MyG)
                    AdjustVertex(v2, Xo, Yo, MyG)
                    AdjustVertex(v3, Xo, Yo, MyG)
                End If

                Dim bar(3) As Point

                bar(0) = GetScreenPoint(v0)
                bar(1) = GetScreenPoint(v1)
                bar(2) = GetScreenPoint(v2)
                bar(3) = GetScreenPoint(v3)

                Dim aPath As New System.Drawing.Drawing2D.GraphicsPath
                aPath.AddPolygon(bar)

                ' A band takes the colour of its lower level, which matches the contour fill in
                ' DrawTriangle, where each iso polygon is coloured by its lowest z.
                g.FillPath(New SolidBrush(gradient.InterpolateColor(level)), aPath)
                g.DrawPath(Pens.Black, aPath)

            Next
        End Sub

        ''' <summary>
        ''' Draws a pixel-space legend below a two-line header, with MinVal at Yo and MaxVal at Yo +
        ''' Height, tick marks to the right of the bar, and value labels.
        ''' </summary>
        Public Sub DrawGradientBarPixel(ByRef g As Graphics, ByRef Height As Integer, ByRef gradient As ColorGradient, width As Integer, verticalScale As Double, ByRef Xo As Integer, ByRef Yo As Integer)
            If DIV <= 0 Then Exit Sub
            Dim storePixelCoords As Boolean = True 'change al algo to pixels instead of vertex

            Dim y1 As Integer, y2 As Integer
            Dim x1 As Integer, x2 As Integer
            Dim x3 As Integer


            Dim DV As Double = MaxVal - MinVal
            ' A zero range would divide by zero in the band positions, so nothing is drawn.
            If DV = 0 Then Exit Sub
            Dim UIT As String = MOD_SoilStatPoint.SoilStatPoint.ReturnItemTypeUnits(Project3D.GeneralInfo, ItemType)
            Dim TXT As String = MOD_SoilStatPoint.SoilStatPoint.ReturnItemType(ItemType) & "(" & UIT & ")"
            Dim SD As Integer = 2
            Dim textHeight As Integer = g.MeasureString(TXT, MyFontMedium).Height
            TXT = "From EL: " & Math.Round(ELTOP, 3) & " to " & Math.Round(ELBOT, 3) & vbCrLf & TXT
            ' The header is placed 2.5 single-line heights above Yo, which leaves room for its two
            ' lines above the bar.
            g.DrawString(TXT, MyFontMedium, Brushes.Black, Xo, Yo - textHeight * 2.5)

            y1 = Yo
            x1 = Xo
            x2 = Xo + width
            ' Ticks run 5 pixels right of the bar, and labels start 3 pixels beyond the tick.
            x3 = x2 + 5
            g.DrawLine(Pens.Black, x2, y1, x3, y1)
            Dim TX As Integer = x3 + 3
            Dim TY As Integer = y1 - textHeight / 2
            g.DrawString(Math.Round(MinVal, SD), MyFontMedium, Brushes.Black, TX, TY)

            ' With MinVal 0, MaxVal 10, DIV 2 and Height 100, band edges fall at Yo+20, 40, 60, 80
            ' and 100, and each band runs from the previous edge y1 to the new edge y2.
            For V = MinVal + DIV To MaxVal Step DIV
                y2 = Yo + Height * (V - MinVal) / DV
                Dim aPath As New System.Drawing.Drawing2D.GraphicsPath


                aPath.AddLine(x1, y1, x2, y1)
                aPath.AddLine(x2, y1, x2, y2)
                aPath.AddLine(x2, y2, x1, y2)
                aPath.CloseFigure()

                ' A band is coloured by its lower value V - DIV, so the first band takes the
                ' colour for MinVal.
                g.FillPath(New SolidBrush(gradient.InterpolateColor(V - DIV)), aPath)
                g.DrawPath(Pens.Black, aPath)
                g.DrawLine(Pens.Black, x2, y2, x3, y2)
                ' A label is drawn only when the tick lies below the bottom of the last label
                ' drawn, so crowded ticks keep their lines but lose their text.
                If y2 > TY + textHeight Then
                    TY = y2 - textHeight / 2
                    g.DrawString(Math.Round(V, SD), MyFontMedium, Brushes.Black, TX, TY)
                End If

                y1 = y2
            Next

        End Sub

        ''' <summary>
        ''' Draws one triangle of the surface: when asked, filled iso bands, then contour segments,
        ''' then the outline; triangles marked inactive are skipped entirely.
        ''' </summary>
        Public Shared Sub DrawTriangle(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef dtm As Dtm.sDtmLite, trigIndex As Integer, ByRef gradient As ColorGradient, drawTriangle As Boolean, drawContour As Boolean, fillContour As Boolean, ByRef Xo As Integer, ByRef Yo As Integer)
            Dim trig As Dtm.sDtmTriangleL = dtm.triangleList(trigIndex)
            If trig.isActive Then
                If fillContour Then
                    Dim isoLines As List(Of List(Of ValriLix.sVector3)) = trig.GetIsoPolys(gradient.ValueStep, dtm.vertexList)

                    For Each isoLevels In isoLines
                        Dim pointsScreen As New List(Of Point)
                        ' The fill colour uses the lowest z of the polygon, i.e. the contour level
                        ' at the bottom of that band.
                        Dim minZ As Double = isoLevels(0).z
                        For Each vertex In isoLevels
                            Dim v As New CalnotoCad.sVertexType(vertex.x, vertex.y, vertex.z)
                            AdjustVertex(v, Xo, Yo, MyG)
                            Dim newPoint As New Point With {.X = v.x, .Y = v.y}
                            pointsScreen.Add(newPoint)
                            minZ = Math.Min(vertex.z, minZ)
                        Next
                        Using aPath As New System.Drawing.Drawing2D.GraphicsPath
                            ' With fewer than three points the path stays empty, so the fill draws
                            ' nothing for that band.
                            If pointsScreen.Count > 2 Then aPath.AddPolygon(pointsScreen.ToArray)
                            Using isoBrush As New SolidBrush(gradient.InterpolateColor(minZ))
                                g.FillPath(isoBrush, aPath)
                            End Using
                        End Using
                    Next
                End If

                Dim lines As List(Of List(Of ValriLix.sVector3)) = trig.GetContourLines(gradient.ValueStep, dtm.vertexList)

                If drawContour Then
                    Using isoPen As New Pen(gradient.ContourColor)
                    For Each line In lines
                        If line.Count > 1 Then
                            ' Only the first two points of each contour piece are joined, so each
                            ' piece is drawn as one straight segment within the triangle.
                            Dim v0 As New CalnotoCad.sVertexType(line(0).x, line(0).y, line(0).z)
                            Dim v1 As New CalnotoCad.sVertexType(line(1).x, line(1).y, line(1).z)
                            AdjustVertex(v0, Xo, Yo, MyG)
                            AdjustVertex(v1, Xo, Yo, MyG)

                            Dim p0 As New Point
                            Dim p1 As New Point
                            p0.X = v0.x
                            p0.Y = v0.y
                            p1.X = v1.x
                            p1.Y = v1.y
                            g.DrawLine(isoPen, p0, p1)
                        End If
                    Next
                    End Using
                End If

                If drawTriangle Then 'draw triangle?
                    ' The outline uses plan x and y only; z is set to 0 because AdjustVertex
                    ' ignores it.
                    Dim v0 As New CalnotoCad.sVertexType(dtm.vertexList(trig.v0).x, dtm.vertexList(trig.v0).y, 0)
                    Dim v1 As New CalnotoCad.sVertexType(dtm.vertexList(trig.v1).x, dtm.vertexList(trig.v1).y, 0)
                    Dim v2 As New CalnotoCad.sVertexType(dtm.vertexList(trig.v2).x, dtm.vertexList(trig.v2).y, 0)

                    AdjustVertex(v0, Xo, Yo, MyG)
                    AdjustVertex(v1, Xo, Yo, MyG)
                    AdjustVertex(v2, Xo, Yo, MyG)

                    Using aPath As New System.Drawing.Drawing2D.GraphicsPath
                    Dim myT(2) As Point
                    myT(0).X = v0.x
                    myT(0).Y = v0.y
                    myT(1).X = v1.x
                    myT(1).Y = v1.y
                    myT(2).X = v2.x
                    myT(2).Y = v2.y

                    aPath.AddPolygon(myT)

                    Using perimeterPen As New Pen(gradient.PerimeterColor)
                        g.DrawPath(perimeterPen, aPath)
                    End Using
                    End Using
                End If
            End If
        End Sub

        ''' <summary>
        ''' Takes the range for ItemType from the settings set and widens it outward to whole
        ''' multiples of DIV.
        ''' </summary>
        Public Sub SetMaxMinVals(ByRef S As MOD_SoilStatisticalSettings.SoilEstimationSet, ByRef MyI As MODprojectInfo.ProjectInformation)
            MaxVal = S.ReturnMaxVal(ItemType)
            MinVal = S.ReturnMinVal(ItemType)
            ' Equal bounds are spread by 1 so the legend still has a range.
            If MaxVal = MinVal Then MaxVal += 1
            DIV = MOD_SoilStatisticalSettings.SoilEstimateResultsGroup.ReturnDiv(ItemType, MyI)
            ' MinVal is rounded down and MaxVal goes one step past its floor; e.g. 3.7 and 12.2
            ' with DIV 5 become 0 and 15, and a MaxVal of exactly 10 also becomes 15.
            MinVal = Int(MinVal / DIV) * DIV
            MaxVal = (Int(MaxVal / DIV) + 1) * DIV
        End Sub

        ''' <summary>
        ''' Labels each PT point with the item name, its value rounded to two decimals and the
        ''' units, set 5 px right and 10 px below the mapped point.
        ''' </summary>
        Public Sub DrawPTpoint(ByRef gr As Graphics, ByRef MyFont As Font, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As MODgraphs.GraphSetting)
            Dim UIT As String = " " & MOD_SoilStatPoint.SoilStatPoint.ReturnItemTypeUnits(Project3D.GeneralInfo, ItemType)
            Dim TXT As String = MOD_SoilStatPoint.SoilStatPoint.ReturnItemType(ItemType) & "= "
            Dim SD As Integer = 2
            Dim x, y As Integer
            Dim T As String
            For Each P In PT
                ' This is the same transform as AdjustVertex, written inline, plus the label
                ' offset.
                x = Xo + (P.x - MyG.Xmin) * MyG.ScaleX + 5
                y = Yo + (MyG.Ymax - P.y) * MyG.ScaleY + 10

                T = TXT & Math.Round(P.z, SD) & UIT
                gr.DrawString(T, MyFont, Brushes.Black, x, y)
            Next

        End Sub

        ''' <summary>
        ''' Like DrawPTpoint, but it takes any list of topo points and a caller-supplied unit
        ''' suffix, and shows no item name.
        ''' </summary>
        Shared Sub DrawPointList(ByRef gr As Graphics, ByRef MyFont As Font, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef tempU As String, ByRef PL As List(Of Entities.sTopoPoint))

            Dim x, y As Integer
            Dim SD As Integer = 2
            Dim T As String
            For Each P In PL
                x = Xo + (P.x - MyG.Xmin) * MyG.ScaleX + 5
                y = Yo + (MyG.Ymax - P.y) * MyG.ScaleY + 10

                T = Math.Round(P.z, SD) & tempU
                gr.DrawString(T, MyFont, Brushes.Black, x, y)
            Next

        End Sub


        ''' <summary>
        ''' Overload for DTM vertices, so surface vertex values can be labelled with the same
        ''' placement and rounding.
        ''' </summary>
        Shared Sub DrawPointList(ByRef gr As Graphics, ByRef MyFont As Font, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef tempU As String, ByRef PL As List(Of Dtm.sDtmVertexL))

            Dim x, y As Integer
            Dim SD As Integer = 2
            Dim T As String
            For Each P In PL
                x = Xo + (P.x - MyG.Xmin) * MyG.ScaleX + 5
                y = Yo + (MyG.Ymax - P.y) * MyG.ScaleY + 10

                T = Math.Round(P.z, SD) & tempU
                gr.DrawString(T, MyFont, Brushes.Black, x, y)
            Next

        End Sub

    End Class

End Module
End Namespace
