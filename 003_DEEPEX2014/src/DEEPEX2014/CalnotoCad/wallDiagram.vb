' Turns per-elevation results along a wall into a scaled diagram drawn as CAD blocks, with one
' value or a pair of values at each point. A constructor merges the elevation array with one or
' two value arrays into diagramElement rows. recalcAll then derives the value range and a rounded
' axis range with its tick step. setCommonMinMax or importMinMax can widen that range so that
' several diagrams share one axis. renderDiagram maps values to x through getScale and uses
' elevations directly as y. A module adds polygon helpers.
Namespace DEEPEX2014.CalnotoCad
Friend Class wallDiagram
    ''' <summary>
    ''' One point of the diagram; when hasSingleValue is False, value and valueDown are two results
    ''' at the same elevation, drawn as a horizontal step between them.
    ''' </summary>
    Friend Class diagramElement
        Friend elevation As Double
        Friend value As Double
        Friend valueDown As Double
        Friend hasSingleValue As Boolean
        Sub New()

        End Sub

        ''' <summary>
        ''' With two values the row spans from the smaller to the larger, so calcMinMax covers both
        ''' of them.
        ''' </summary>
        Friend Function getMinValue() As Double
            If hasSingleValue Then
                Return value
            Else
                Return Math.Min(value, valueDown)
            End If
        End Function
        Friend Function getMaxValue() As Double
            If hasSingleValue Then
                Return value
            Else
                Return Math.Max(value, valueDown)
            End If
        End Function
    End Class

    Friend Property valuesList As List(Of diagramElement)
    Friend Property minValue As Double
    Friend Property maxValue As Double
    Friend Property minScale As Integer
    Friend Property maxScale As Integer
    ''' <summary>
    ''' Tick spacing on the value axis, chosen by calcScaleMinMax from a fixed list of steps.
    ''' </summary>
    Friend Property stepScale As Integer = 1
    Friend Property topElevation As Double
    Friend Property bottomElevation As Double

    Friend Const DIAGRAM_LATERAL As Integer = 0
    Friend Const DIAGRAM_VERTICAL_STRESS As Integer = 1
    Friend Const DIAGRAM_EFFECTIVE_VERTICAL As Integer = 2
    Friend Const DIAGRAM_NET_HORIZONTAL As Integer = 3
    Friend Const DIAGRAM_WATER_NET As Integer = 4
    Friend Const DIAGRAM_WATER_PRESSURE As Integer = 6
    Friend Const DIAGRAM_SURCHARGE As Integer = 7
    Friend Const DIAGRAM_MOMENT As Integer = 8
    Friend Const DIAGRAM_SHEAR As Integer = 9
    ''' <summary>
    ''' Also serves in calcScaleMinMax as the largest number of tick labels it accepts, which is 10.
    ''' </summary>
    Friend Const DIAGRAM_DEFLECTION As Integer = 10
    Friend Const DIAGRAM_SEISMIC As Integer = 23
    Friend Const DIAGRAM_AXIAL As Integer = 28
    Friend Const DIAGRAM_WATER_GRADIENT As Integer = 29
    Friend Const DIAGRAM_APPARENT_ENVELOPE As Integer = 39

#Region "constructors"
    ''' <summary>
    ''' A null elevation array gives a Nothing list; this overload checks for it, and recalcAll also
    ''' tolerates it, leaving the range at zero.
    ''' </summary>
    Sub New(ByRef elevation As Double(), ByRef arr1 As ModMain.SoilSpring(), ByRef arr2 As ModMain.SoilSpring(), ByVal StageIndex As Integer, ByVal reverseValues As Boolean)
        valuesList = consolidateArrays(elevation, arr1, arr2, StageIndex, reverseValues)
        If valuesList IsNot Nothing Then
            recalcAll()
        End If
    End Sub

    Sub New(ByRef elevation As Double(), ByRef arr1(,) As Double, ByRef arr2(,) As Double, ByVal StageIndex As Integer, ByVal reverseValues As Boolean)
        valuesList = consolidateArrays(elevation, arr1, arr2, StageIndex, reverseValues)
        recalcAll()
    End Sub

    Sub New(ByRef elevation As Double(), ByRef arr1() As Double, ByRef arr2() As Double, ByVal StageIndex As Integer, ByVal reverseValues As Boolean)
        valuesList = consolidateArrays(elevation, arr1, arr2, StageIndex, reverseValues)
        recalcAll()
    End Sub

    ''' <summary>
    ''' Order matters: calcScaleMinMax reads the range that calcMinMax has just set.
    ''' </summary>
    Sub recalcAll()
        If valuesList Is Nothing Then Exit Sub
        calcMinMax()
        calcScaleMinMax()
    End Sub
#End Region

#Region "get array values"
    ''' <summary>
    ''' Builds one row per elevation from each spring's R entry for the stage, so arr1 and arr2 need
    ''' at least as many entries as elevation. With reverseValues every value is negated, and a
    ''' Nothing arr2 marks every row as single-valued.
    ''' </summary>
    Friend Function consolidateArrays(ByRef elevation As Double(), ByRef arr1 As ModMain.SoilSpring(), ByRef arr2 As ModMain.SoilSpring(), ByVal StageIndex As Integer, ByVal reverseValues As Boolean) As List(Of diagramElement)
        Dim outList As New List(Of diagramElement)
        If elevation Is Nothing Then Return Nothing

        Dim maxIdx As Integer = elevation.Length - 1
        Dim coeff As Integer = 1
        If reverseValues Then coeff = -1

        For i As Integer = 0 To maxIdx
            Dim dE As New diagramElement
            dE.elevation = elevation(i)
            dE.value = coeff * arr1(i).R(StageIndex)

            If arr2 IsNot Nothing Then
                dE.valueDown = coeff * arr2(i).R(StageIndex)
                dE.hasSingleValue = False
            Else
                dE.hasSingleValue = True
            End If

            outList.Add(dE)
        Next
        Return outList
    End Function

    ''' <summary>
    ''' Same as above but reads row i, column StageIndex of two-dimensional arrays; a Nothing arr1
    ''' gives an empty list, so calcMinMax sets no range.
    ''' </summary>
    Friend Function consolidateArrays(ByRef elevation As Double(), ByRef arr1(,) As Double, ByRef arr2(,) As Double, ByVal StageIndex As Integer, ByVal reverseValues As Boolean) As List(Of diagramElement)
        Dim outList As New List(Of diagramElement)
        If elevation Is Nothing Then Return Nothing

        Dim maxIdx As Integer = elevation.Length - 1
        Dim coeff As Integer = 1
        If reverseValues Then coeff = -1

        If arr1 IsNot Nothing Then
            For i As Integer = 0 To maxIdx
                Dim dE As New diagramElement
                dE.elevation = elevation(i)
                dE.value = coeff * arr1(i, StageIndex)

                If arr2 IsNot Nothing Then
                    dE.valueDown = coeff * arr2(i, StageIndex)
                    dE.hasSingleValue = False
                Else
                    dE.hasSingleValue = True
                End If

                outList.Add(dE)
            Next
        End If
        Return outList
    End Function

    ''' <summary>
    ''' Plain-array form that reads arr1(i) and arr2(i) directly.
    ''' </summary>
    Friend Function consolidateArrays(ByRef elevation As Double(), ByRef arr1 As Double(), ByRef arr2 As Double(), ByVal StageIndex As Integer, ByVal reverseValues As Boolean) As List(Of diagramElement)
        Dim outList As New List(Of diagramElement)
        If elevation Is Nothing Then Return Nothing

        Dim maxIdx As Integer = elevation.Length - 1
        Dim coeff As Integer = 1
        If reverseValues Then coeff = -1

        For i As Integer = 0 To maxIdx
            Dim dE As New diagramElement
            dE.elevation = elevation(i)
            dE.value = coeff * arr1(i)

            If arr2 IsNot Nothing Then
                dE.valueDown = coeff * arr2(i)
                dE.hasSingleValue = False
            Else
                dE.hasSingleValue = True
            End If

            outList.Add(dE)
        Next
        Return outList
    End Function
#End Region

#Region "common rendering utility"
    ''' <summary>
    ''' Starts from row 0's own extremes rather than from zero. Top and bottom elevations come from
    ''' the first and last rows, so they follow the order of the elevation array.
    ''' </summary>
    Friend Sub calcMinMax()
        If valuesList Is Nothing Then Exit Sub
        If valuesList.Count > 0 Then
            Dim minV As Double = valuesList(0).getMinValue
            Dim maxV As Double = valuesList(0).getMaxValue

            For Each dE As diagramElement In valuesList
                minV = Math.Min(minV, dE.getMinValue)
                maxV = Math.Max(maxV, dE.getMaxValue)
            Next

            minValue = minV
            maxValue = maxV

            topElevation = valuesList(0).elevation
            bottomElevation = valuesList(valuesList.Count - 1).elevation
        End If
    End Sub

    ''' <summary>
    ''' Only ever widens: the range becomes its union with exMin..exMax, and then the axis is
    ''' rounded again.
    ''' </summary>
    Friend Sub importMinMax(ByVal exMin As Double, ByVal exMax As Double)
        minValue = Math.Min(minValue, exMin)
        maxValue = Math.Max(maxValue, exMax)
        calcScaleMinMax()
    End Sub

    ''' <summary>
    ''' Gives both diagrams one shared range, e.g. -5..20 and 0..40 both become -5..40. Their axes
    ''' and scales then match when they are drawn with the same width.
    ''' </summary>
    Friend Sub setCommonMinMax(ByRef inDiagram As wallDiagram)
        importMinMax(inDiagram.minValue, inDiagram.maxValue)
        inDiagram.importMinMax(minValue, maxValue)
    End Sub

    Friend Function getRealWidth() As Double
        Return maxValue - minValue
    End Function

    Friend Function getScaleWidth() As Double
        Return maxScale - minScale
    End Function

    ''' <summary>
    ''' Drawing units per value unit over the rounded axis width, e.g. axis -20..40 with width 120
    ''' gives 2. A zero-width axis returns 1 instead of dividing by zero.
    ''' </summary>
    Friend Function getScale(ByVal availableWidth) As Double
        Dim realWidth = getScaleWidth()
        If realWidth <> 0 Then
            Return availableWidth / realWidth
        Else
            Return 1.0
        End If
    End Function

    ''' <summary>
    ''' Tries the steps in order and counts the ticks needed to go from 0 down past minValue and up
    ''' past maxValue. It keeps the first step needing at most 10 ticks, or stops at 1000, so the
    ''' axis always contains 0. Example: the range -12..37 needs 51 ticks at step 1, 11 at step 5
    ''' and 6 at step 10, giving minScale -20, maxScale 40 and step 10. Returns the tick count.
    ''' </summary>
    Friend Function calcScaleMinMax() As Integer
        If valuesList Is Nothing Then Return 1
        Dim validScales() As Integer = {1, 5, 10, 25, 50, 100, 200, 250, 500, 1000, 999999}
        Dim idx As Integer = 0
        Dim out As Integer
        Dim labelsCount As Integer = 0
        While True
            labelsCount = 0
            stepScale = validScales(idx)
            Dim i As Integer = 0
            ' With minValue 0 the loop still runs once, so the axis reaches a full step below
            ' zero; a positive minValue leaves i at 0.
            While i >= minValue
                i -= stepScale
                labelsCount += 1
            End While
            Dim j As Integer = 0

            While j <= maxValue
                j += stepScale
                labelsCount += 1
            End While

            minScale = i
            maxScale = j

            If labelsCount > DIAGRAM_DEFLECTION And stepScale <> 1000 Then
                idx += 1
            End If
            If labelsCount <= DIAGRAM_DEFLECTION Or stepScale = 1000 Then
                Exit While
            End If
        End While
        stepScale = validScales(idx)
        out = labelsCount

        Return out
    End Function

    ''' <summary>
    ''' Multiplies both values of every row, then recomputes range and axis from the values, which
    ''' replaces any range set by importMinMax.
    ''' </summary>
    Friend Sub scaleValues(ByVal scale As Double)
        For Each e As diagramElement In valuesList
            e.value = scale * e.value
            e.valueDown = scale * e.valueDown
        Next
        recalcAll()
    End Sub

    ''' <summary>
    ''' Draws the value axis 5 text heights above insPnt. Ticks and labels come at each stepScale
    ''' from the instance's minScale to maxScale, at x offset i*horScale from insPnt. Four
    ''' half-length minor ticks split each interval into fifths.
    ''' </summary>
    Friend Function renderHorizontalScaleAxis(ByRef insPnt As sVertexType, ByVal minValue As Integer, ByVal maxValue As Integer, ByVal stepValue As Integer, ByVal horScale As Double, ByVal txtHt As Double, ByVal axisLabel As String, ByVal layerName As String, ByVal style As Integer) As sSimpleBlock
        Dim hOff As Double = txtHt * 5
        Dim hAxisY As Double = insPnt.y + hOff
        Dim localIP1 As New sVertexType(insPnt.x, hAxisY, 0)

        Dim outBlk As New sSimpleBlock(layerName, "ByLayer")

        Dim l1 As New slineType(localIP1.x + minScale * horScale, hAxisY, localIP1.x + maxScale * horScale, hAxisY, "0", "ByLayer")

        outBlk.addEntity(l1)

        Dim midPnt = l1.getMidPoint
        Dim lblAxis As New sTextType(axisLabel, midPnt.x, midPnt.y + 3 * txtHt, txtHt * 1.2, 0, layerName, "ByLayer")
        lblAxis.alignment = 10
        outBlk.addEntity(lblAxis)
        Dim labelOffset = txtHt * 2

        Dim scaleNum As Integer = 0
        ' minScale and maxScale are both multiples of stepScale, so the last tick lands exactly on
        ' maxScale and gets no minor ticks after it.
        For i As Integer = minScale To maxScale Step stepScale
            Dim x1 = insPnt.x + i * horScale
            Dim stick As New slineType(x1, hAxisY, x1, hAxisY - labelOffset, "0", "ByLayer")
            Dim lbl As New sTextType(i.ToString & " ", x1, hAxisY + txtHt * 0.5, txtHt, 0, layerName, "ByLayer")
            lbl.alignment = 10
            outBlk.addEntity(stick)
            outBlk.addEntity(lbl)

            If (i <> maxScale) Then
                Dim substepScale As Double = (horScale * stepScale) / 5
                For m As Double = 1 To 4
                    Dim stick2 As New slineType(x1 + substepScale * m, hAxisY, x1 + substepScale * m, hAxisY - labelOffset / 2, "0", "ByLayer")
                    outBlk.addEntity(stick2)
                Next
            End If

            scaleNum += 1
        Next

        Return outBlk
    End Function

    ''' <summary>
    ''' Returns the axis block, when requested, followed by the diagram block. Values map to x
    ''' through getScale and the optional sign flip; elevations are added to y without scaling.
    ''' </summary>
    Friend Function renderDiagram(ByRef insPnt As sVertexType, ByVal availableWidth As Double, ByVal stageI As Integer, ByVal txtHt As Double,
                                  ByVal layerName As String, ByVal flagRenderAxis As Boolean, ByVal axisLabel As String,
                                  ByVal flagRenderArrows As Boolean, ByVal flagIsFilled As Boolean, ByVal flagRenderNegative As Boolean, ByVal flagRenderMinMax As Boolean) As List(Of sSimpleBlock)
        Dim outList As New List(Of sSimpleBlock)
        Dim outBlk As New sSimpleBlock(layerName, "ByLayer")
        Dim wScale = getScale(availableWidth)
        Dim localIP1 As New sVertexType(insPnt.x - minScale * wScale, insPnt.y - topElevation, 0)
        Dim localIP2 As New sVertexType(insPnt.x - minScale * wScale, insPnt.y, 0)

        If flagRenderAxis Then
            Dim axisBlock = renderHorizontalScaleAxis(localIP2, minScale, maxScale, stepScale, wScale, txtHt, axisLabel, "AXES", 0)
            ' Vertical zero line spanning from the top elevation to the bottom one.
            Dim l1 As New slineType(localIP1.x, localIP1.y + topElevation, localIP1.x, localIP1.y + bottomElevation, "0", "ByLayer")
            axisBlock.addEntity(l1)
            outList.Add(axisBlock)
        End If

        Dim coeff As Double = 1
        If flagRenderNegative Then coeff = -1

        Dim poly As New sPolylineType

        ' These locals hide the properties and start at 0, so a minimum is recorded only for a
        ' negative value and a maximum only for a positive one. Otherwise minPoint or maxPoint
        ' stays Nothing, which suppresses its label.
        Dim minValue, maxValue As Double
        Dim minPoint, maxPoint As sVertexType

        For Each de As diagramElement In valuesList
            Dim p1 As New sVertexType(localIP1.x + coeff * de.value * wScale, localIP1.y + de.elevation, 0)

            poly.addVertex(p1)

            If de.value < minValue Then
                minValue = de.value
                minPoint = p1.clone
            End If
            If de.value > maxValue Then
                maxValue = de.value
                maxPoint = p1.clone
            End If
            ' A second value at the same elevation adds a horizontal jump to the outline and
            ' labels both ends, with the left label at the smaller x. Values that format to 0.00
            ' get no label.
            If Not de.hasSingleValue Then
                Dim p2 As New sVertexType(localIP1.x + coeff * de.valueDown * wScale, localIP1.y + de.elevation, 0)
                ' Coincident points add no vertex and no labels, but valueDown still takes part in
                ' the min/max check below.
                If Not p1.checkCoincidence(p2, False) Then
                    poly.addVertex(p2)

                    Dim lft, rght As sVertexType
                    Dim valueL, valueR As String
                    If p1.x < p2.x Then
                        lft = p1
                        rght = p2
                        valueL = String.Format("{0:0.00}", de.value)
                        valueR = String.Format("{0:0.00}", de.valueDown)
                    Else
                        lft = p2
                        rght = p1
                        valueL = String.Format("{0:0.00}", de.valueDown)
                        valueR = String.Format("{0:0.00}", de.value)
                    End If
                    Dim txtHt2 As Double = txtHt / 2
                    Dim dL As New sTextType(valueL, lft.x, lft.y - txtHt2 / 2, txtHt2, 0, "DIMENSIONS", "ByLayer")
                    dL.alignment = 11
                    Dim dR As New sTextType(valueR, rght.x, rght.y - txtHt2 / 2, txtHt2, 0, "DIMENSIONS", "ByLayer")

                    If dL.text <> "0.00" Then
                        outBlk.addEntity(dL)
                    End If
                    If dR.text <> "0.00" Then
                        outBlk.addEntity(dR)
                    End If

                End If

                If de.valueDown < minValue Then
                    minValue = de.valueDown
                    minPoint = p2.clone
                End If
                If de.valueDown > maxValue Then
                    maxValue = de.valueDown
                    maxPoint = p2.clone
                End If
            End If
        Next

        outBlk.addEntity(poly)

        ' The hatch closes the outline back to the zero line by adding its bottom and then its top
        ' point, so the fill lies between the curve and the axis.
        If flagIsFilled Then
            Dim outHatch As New sHatchType(poly)
            outHatch.drawBoundary = False
            outHatch.fillAlpha = 50
            outHatch.exportToDXF = False
            outHatch.addVertex(New sVertexType(localIP1.x, localIP1.y + bottomElevation, 0))
            outHatch.addVertex(New sVertexType(localIP1.x, localIP1.y + topElevation, 0))
            outBlk.addEntity(outHatch)
        End If

        ' Draws about 15 arrows from the curve to the zero line, stepping through rows by count /
        ' 15 with a minimum of 1; e.g. 150 rows gives every 10th row. Only value is used, and
        ' arrows no longer than the text height get no head.
        If flagRenderArrows Then
            Dim count = 15
            Dim step1 = valuesList.Count / count
            If step1 < 1 Then step1 = 1
            For i As Integer = 0 To valuesList.Count - 1 Step step1

                Dim p1 As New sVertexType(localIP1.x + coeff * valuesList(i).value * wScale, localIP1.y + valuesList(i).elevation, 0)
                Dim s1 As New slineType(p1, New sVertexType(localIP1.x, localIP1.y + valuesList(i).elevation, 0), "0", "ByLayer")
                Dim sE = outBlk.addEntity(s1)
                sE.layer = layerName
                If s1.length > txtHt Then
                    Dim s2 As sPolylineType = s1.getArrowHead(txtHt, 30, False)
                    outBlk.addEntity(s2)
                End If
            Next
        End If

        ' Labels the extremes found in the loop above at their drawn points, at half text height
        ' on the DIMENSIONS layer.
        If flagRenderMinMax Then
            If minPoint IsNot Nothing Then
                Dim minValueS As String = String.Format("{0:0.00}", minValue)
                Dim txtHt2 As Double = txtHt / 2
                Dim lblMin As New sTextType(minValueS, minPoint.x, minPoint.y - txtHt2 / 2, txtHt2, 0, "DIMENSIONS", "ByLayer")
                lblMin.alignment = 11
                outBlk.addEntity(lblMin)
            End If
            If maxPoint IsNot Nothing Then
                Dim maxValueS As String = String.Format("{0:0.00}", maxValue)
                Dim txtHt2 As Double = txtHt / 2
                Dim lblMax As New sTextType(maxValueS, maxPoint.x, maxPoint.y - txtHt2 / 2, txtHt2, 0, "DIMENSIONS", "ByLayer")
                outBlk.addEntity(lblMax)
            End If
        End If

        outList.Add(outBlk)
        Return outList
    End Function
#End Region

End Class

''' <summary>
''' Helpers that take parallel x and y arrays; only as many pairs as the shorter array holds are
''' used.
''' </summary>
Friend Module extMath
    ''' <summary>
    ''' Closes the polygon and splits it with the line through (x1,y1) and (x2,y2). It returns the
    ''' first piece whose vertex average lies on the side WhichSide reports as -1, as a list holding
    ''' the x array then the y array. Returns Nothing if no piece qualifies.
    ''' </summary>
    Public Function calcCroppedPolygon(ByRef xp As Double(), ByRef yp As Double(), ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As List(Of Double())
        Dim ps As New sPolylineType
        For i As Integer = 0 To {xp.Length - 1, yp.Length - 1}.Min
            ps.addVertex(New sVertexType(xp(i), yp(i), 0))
        Next
        ps.closed = True

        Dim l As New slineType
        l.setFromPoints(New sVertexType(x1, y1, 0), New sVertexType(x2, y2, 0))

        Dim splitPolys As New List(Of sPolylineType)
        splitPolys = ps.splitByLine(l)

        For Each p In splitPolys
            Dim barycentre As sVertexType = p.calcVertexAverage
            Dim side As Integer = extMath.WhichSide(barycentre.x, barycentre.y, x1, y1, x2, y2)
            If side = -1 Then
                Dim vc As Integer = p.vertex.Count
                Dim xp2(vc - 1) As Double
                Dim yp2(vc - 1) As Double
                For i = 0 To vc - 1
                    xp2(i) = p.vertex(i).x
                    yp2(i) = p.vertex(i).y
                Next
                Dim out As New List(Of Double())
                out.Add(xp2)
                out.Add(yp2)
                Return out
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the same closed polygon and defers the test to containsVertex.
    ''' </summary>
    Public Function checkPointInPolygon(ByRef xp As Double(), ByRef yp As Double(), ByVal x As Double, ByVal y As Double) As Boolean
        Dim ps As New sPolylineType
        For i As Integer = 0 To {xp.Length - 1, yp.Length - 1}.Min
            ps.addVertex(New sVertexType(xp(i), yp(i), 0))
        Next
        ps.closed = True
        Dim res = ps.containsVertex(New sVertexType(x, y, 0))
        Return res
    End Function

    ''' <summary>
    ''' Sign of the cross product of the direction from point 1 to point 2 and the point's offset
    ''' from point 1. Positive means left of that direction with y up and returns -1: line
    ''' (0,0)-(1,0) with point (0,1) gives det 1 and returns -1. Exactly zero, with no tolerance,
    ''' returns 0.
    ''' </summary>
    Friend Function WhichSide(ByVal xp As Double, ByVal yp As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Integer
        Dim det As Double = (yp - y1) * (x2 - x1) - (y2 - y1) * (xp - x1)
        If det > 0 Then ' Left
            Return -1
        ElseIf det = 0 Then ' On the line
            Return 0
        Else ' Right
            Return 1
        End If
    End Function

End Module
End Namespace
