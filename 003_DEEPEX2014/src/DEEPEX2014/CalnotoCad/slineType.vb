' Models a straight segment between vertex(0) and vertex(1) and supplies the geometry built on it:
' length, midpoint, points by fraction, a side test, intersections, offsets, arrowheads, extruded
' outlines, DXF output and drawing. Intersections come from sLineEquation on the infinite lines
' and are then limited by bounding-box tests and the INCLUDE_* endpoint rules. getBoundBox caches
' its rectangle, and move, rotateDeg, setFromPoints and modifyExtendToLine clear that cache when
' they change the vertices. calcOffset, getArrowHead and extrude return new entities and leave
' this line unchanged.
Imports DEEPEX2014.CalnotoCad
Imports System.Globalization

Namespace DEEPEX2014.CalnotoCad
Public Class slineType
    Inherits sEntityGeneric

    ''' <summary>
    ''' These are endpoint rules for calcIntersectionWithLineContained, checked against this line's
    ''' own vertices only. A hit on vertex(0) is kept by INCLUDE_BOTH and INCLUDE_START_ONLY; a hit
    ''' on vertex(1) is kept by INCLUDE_BOTH and INCLUDE_END_ONLY.
    ''' </summary>
    Friend Const INCLUDE_BOTH As Integer = 0
    Friend Const INCLUDE_START_ONLY As Integer = 1
    Friend Const INCLUDE_END_ONLY As Integer = 2
    Friend Const INCLUDE_NONE As Integer = 3

    ''' <summary>
    ''' Every constructor creates exactly two elements, and all methods read only indices 0 and 1.
    ''' </summary>
    Friend vertex() As sVertexType

    Public Sub New()
        MyBase.New()
        Me.vertex = New sVertexType() {New sVertexType, New sVertexType}
    End Sub
    Public Sub New(ByVal ver1 As sVertexType, ByVal ver2 As sVertexType, Optional _layer As String = "0", Optional ByVal _col As String = "ByLayer")
        MyBase.New()
        ' The stored vertices are the results of clone calls on the arguments, not the argument
        ' objects themselves.
        Me.vertex = New sVertexType() {ver1.clone, ver2.clone}
        Me.layer = _layer
        Me.color = _col
    End Sub
    Public Sub New(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, Optional _layer As String = "0", Optional ByVal _col As String = "ByLayer")
        MyBase.New()
        Me.vertex = New sVertexType() {New sVertexType(x1, y1, 0.0#), New sVertexType(x2, y2, 0.0#)}
        Me.layer = _layer
        Me.color = _col
    End Sub
    Public Function length() As Double
        Return vertex(0).distanceToVertex(vertex(1))
    End Function
    Public Overrides Function getBoundBox() As RectangleF
        ' Built once and kept until this line's own methods change its vertices.
        If Me.boundBox = Nothing Then
            Dim bb As New RectangleF

            ' Example: (5,2)-(1,6) gives X=1, Y=2, Width=4 and Height=4. A horizontal or vertical
            ' line gives zero height or width.
            bb.X = Math.Min(Me.vertex(0).x, Me.vertex(1).x)
            bb.Y = Math.Min(Me.vertex(0).y, Me.vertex(1).y)

            bb.Width = Math.Abs(Me.vertex(0).x - Me.vertex(1).x)
            bb.Height = Math.Abs(Me.vertex(0).y - Me.vertex(1).y)

            Me.boundBox = bb
        End If
        Return Me.boundBox
    End Function
    ''' <summary>
    ''' The test is inclusive and uses the rectangle spanned by the two ends, so the point need not
    ''' lie on the line. For a horizontal line, only points with the same y pass.
    ''' </summary>
    Friend Function isPointInImpliedRectangle(ByRef ver As sVertexType) As Boolean
        Dim Xmin As Double = Math.Min(Me.vertex(0).x, Me.vertex(1).x)
        Dim Xmax As Double = Math.Max(Me.vertex(0).x, Me.vertex(1).x)
        Dim Ymin As Double = Math.Min(Me.vertex(0).y, Me.vertex(1).y)
        Dim Ymax As Double = Math.Max(Me.vertex(0).y, Me.vertex(1).y)
        If Xmin <= ver.x And ver.x <= Xmax Then
            If Ymin <= ver.y And ver.y <= Ymax Then
                Return True
            End If
        End If
        Return False
    End Function
    Friend Function getEquation() As sLineEquation
        Return New sLineEquation(Me.vertex(0), Me.vertex(1))

    End Function
    Friend Function getMidPoint() As sVertexType
        ' z is always 0, whatever the z values of the ends.
        Return New sVertexType((Me.vertex(0).x + Me.vertex(1).x) / 2, (Me.vertex(0).y + Me.vertex(1).y) / 2, 0)
    End Function
    Friend Function getPointAtDistanceFraction(ByVal fraction As Double) As sVertexType
        ' This is linear interpolation: 0 gives vertex(0), 1 gives vertex(1), and values outside
        ' 0..1 extend past the ends. For example, (0,0)-(10,4) at 0.5 gives (5,2). z is always 0.
        Return New sVertexType(Me.vertex(0).x + (Me.vertex(1).x - Me.vertex(0).x) * fraction, Me.vertex(0).y + (Me.vertex(1).y - Me.vertex(0).y) * fraction, 0)
    End Function
    ''' <summary>
    ''' Fraction is 0 at vertex(0) and 1 at vertex(1). Example: (0,0)-(10,0) with v=(2.5,0) gives
    ''' 0.25. The larger of Dx and Dy in magnitude is used as the divisor; when both are zero the
    ''' result is 0. The 0.001 tolerance applies to the cross product, which grows with
    ''' line length, so it is not a distance.
    ''' </summary>
    Friend Function getDistanceFractionFromPoint(ByRef v As sVertexType, ByVal checkIfOnLine As Boolean) As Double
        If checkIfOnLine Then
            Dim pointPosition = Me.pointOnWhichSide(v, 0.001)
            ' A point off the line gives NaN rather than a fraction.
            If pointPosition <> 0 Then
                Return Double.NaN
            End If
        End If
        Dim Dx As Double = Me.vertex(1).x - Me.vertex(0).x
        Dim Dy As Double = Me.vertex(1).y - Me.vertex(0).y
        Dim nx As Double = v.x - Me.vertex(0).x
        Dim ny As Double = v.y - Me.vertex(0).y
        ' Example: for (0,0)-(2,10) with v=(1,5), |Dx|=2 is less than |Dy|=10, so the result is
        ' 5/10 = 0.5. Dividing by the larger component avoids a near-zero divisor on steep or flat
        ' lines.
        If Dx <> 0 And Math.Abs(Dx) >= Math.Abs(Dy) Then
            Return nx / Dx
        ElseIf Dy <> 0 Then
            Return ny / Dy
        End If
        Return 0
    End Function
    'check if point is clockwise or anti clockwise or on
    'the line.  Line is treated as infinite line
    Friend Function pointOnWhichSide(ByRef pnt As sVertexType, Optional ByVal tolerance As Double = 0) As Integer
        Dim DerX As Double = pnt.x
        Dim DerY As Double = pnt.y

        Dim DerAX As Double = Me.vertex(0).x
        Dim DerAY As Double = Me.vertex(0).y

        Dim DerBX As Double = Me.vertex(1).x
        Dim DerBY As Double = Me.vertex(1).y

        ' Example with (0,0)-(10,0): point (5,1) gives 10, so the result is -1; point (5,-1) gives
        ' -10, so the result is 1. Only values strictly between -tolerance and tolerance give 0.
        ' The value scales with line length times distance from the line.
        Dim check As Double = (DerY - DerAY) * (DerBX - DerAX) - (DerBY - DerAY) * (DerX - DerAX)
        If check > tolerance Then
            Return -1
        ElseIf check > -tolerance And check < tolerance Then
            Return 0
        Else
            Return 1
        End If

    End Function
    ''' <summary>
    ''' Writes a DXF LINE with both end points. The invariant culture keeps a period as the decimal
    ''' separator whatever the locale.
    ''' </summary>
    Public Function toDXF() As String
        Dim crlf As String = System.Environment.NewLine
        Dim str As String = ""
        str += "  0" + crlf + "LINE" + crlf
        str += "  8" + crlf + Me.layer + crlf
        str += "  10" + crlf + vertex(0).x.ToString(CultureInfo.InvariantCulture) + crlf
        str += "  20" + crlf + vertex(0).y.ToString(CultureInfo.InvariantCulture) + crlf
        str += "  30" + crlf + vertex(0).z.ToString(CultureInfo.InvariantCulture) + crlf
        str += "  11" + crlf + vertex(1).x.ToString(CultureInfo.InvariantCulture) + crlf
        str += "  21" + crlf + vertex(1).y.ToString(CultureInfo.InvariantCulture) + crlf
        str += "  31" + crlf + vertex(1).z.ToString(CultureInfo.InvariantCulture) + crlf
        Return str
    End Function
    Public Sub setFromPoints(ByVal pp1 As sTopoPointType, ByVal pp2 As sTopoPointType)
        ' Clearing the cache means the next getBoundBox uses the new ends; the existing vertex
        ' objects are overwritten in place, z included.
        Me.boundBox = Nothing
        Me.vertex(0).x = pp1.position.x
        Me.vertex(0).y = pp1.position.y
        Me.vertex(0).z = pp1.position.z
        Me.vertex(1).x = pp2.position.x
        Me.vertex(1).y = pp2.position.y
        Me.vertex(1).z = pp2.position.z
    End Sub
    Public Sub setFromPoints(ByVal pp1 As sVertexType, ByVal pp2 As sVertexType)
        Me.boundBox = Nothing
        Me.vertex(0).x = pp1.x
        Me.vertex(0).y = pp1.y
        Me.vertex(0).z = pp1.z
        Me.vertex(1).x = pp2.x
        Me.vertex(1).y = pp2.y
        Me.vertex(1).z = pp2.z
    End Sub
    Friend Function calcIntersectionWithLine(ByRef xline As slineType) As sVertexType
        Dim eq1 = Me.getEquation
        Dim eq2 = xline.getEquation
        ' The equations describe infinite lines, so the point may lie outside either segment. The
        ' result may be Nothing, which the callers below treat as no intersection.
        Return eq1.intersectXY(eq2)
    End Function
    Friend Function calcIntersectionWithLineContained(ByRef xLine As slineType, containedInXlineToo As Boolean, includesVertices As Integer) As sVertexType
        Dim xPnt As sVertexType = Me.calcIntersectionWithLine(xLine)
        If xPnt IsNot Nothing Then
            Dim Xmin1 As Double = Math.Min(Me.vertex(0).x, Me.vertex(1).x)
            Dim Ymin1 As Double = Math.Min(Me.vertex(0).y, Me.vertex(1).y)
            Dim Xmax1 As Double = Math.Max(Me.vertex(0).x, Me.vertex(1).x)
            Dim Ymax1 As Double = Math.Max(Me.vertex(0).y, Me.vertex(1).y)
            ' The point already lies on this line's infinite extension, so falling inside its
            ' bounding box means it lies on the segment. The bounds are inclusive.
            Dim checkX1 As Boolean = Xmin1 <= xPnt.x And xPnt.x <= Xmax1
            Dim checkY1 As Boolean = Ymin1 <= xPnt.y And xPnt.y <= Ymax1
            Dim check2onLine1 As Boolean = checkX1 And checkY1
            Dim check2onLine2 As Boolean

            'check if point is contained in both lines
            If containedInXlineToo Then
                Dim Xmin2 As Double = Math.Min(xLine.vertex(0).x, xLine.vertex(1).x)
                Dim Ymin2 As Double = Math.Min(xLine.vertex(0).y, xLine.vertex(1).y)
                Dim Xmax2 As Double = Math.Max(xLine.vertex(0).x, xLine.vertex(1).x)
                Dim Ymax2 As Double = Math.Max(xLine.vertex(0).y, xLine.vertex(1).y)
                Dim checkX2 As Boolean = Xmin2 <= xPnt.x And xPnt.x <= Xmax2
                Dim checkY2 As Boolean = Ymin2 <= xPnt.y And xPnt.y <= Ymax2
                check2onLine2 = checkX2 And checkY2
            Else
                ' When the flag is off, only this line's extent limits the result.
                check2onLine2 = True
            End If

            'check if point needs to exclude one lines end ends
            If includesVertices <> INCLUDE_BOTH Then
                Dim start1_coinc_end2 As Boolean = False
                Dim end1_coinc_end2 As Boolean = False
                ' Endpoint matches use a fixed tolerance of 0.000001, and the rejections below
                ' happen before the containment test.
                If xPnt.checkCoincidence(Me.vertex(0), False, 0.000001) Then start1_coinc_end2 = True
                If xPnt.checkCoincidence(Me.vertex(1), False, 0.000001) Then end1_coinc_end2 = True
                If (includesVertices = INCLUDE_NONE Or includesVertices = INCLUDE_END_ONLY) And start1_coinc_end2 Then Return Nothing
                If (includesVertices = INCLUDE_NONE Or includesVertices = INCLUDE_START_ONLY) And end1_coinc_end2 Then Return Nothing
            End If

            If check2onLine1 And check2onLine2 Then
                Return xPnt
            Else
                Return Nothing

            End If
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' When both intersections exist, the result is a new line between them with this line's layer
    ''' and color. Otherwise this same instance is returned, not a copy, so changing the result
    ''' changes this line.
    ''' </summary>
    Friend Function calcExtendtoMeetLines(ByRef line1 As slineType, line2 As slineType) As slineType
        Dim p1 As sVertexType = Me.calcIntersectionWithLine(line1)
        Dim p2 As sVertexType = Me.calcIntersectionWithLine(line2)
        If p1 IsNot Nothing And p2 IsNot Nothing Then
            Return New slineType(p1, p2, Me.layer, Me.color)
        Else
            Return Me
        End If
    End Function
    Friend Function calcOffset(ByVal distance As Double) As slineType
        ' Both ends step by the same angle and distance, so the result is parallel to this line
        ' and of equal length.
        Dim polar = Me.vertex(0).ThemB(Me.vertex(1))
        Dim ang = polar.getAngleDeg

        Dim v1 = Me.vertex(0).themA_deg(90 - ang, distance)
        Dim v2 = Me.vertex(1).themA_deg(90 - ang, distance)
        Dim out As New slineType(v1, v2, Me.layer, Me.color)
        Return out
    End Function
    ''' <summary>
    ''' The end nearer the intersection is replaced, which either extends or trims the line.
    ''' Example: (0,0)-(10,0) against the vertical line x = 12 gives d1 = 12 and d2 = 2, so
    ''' vertex(1) becomes (12,0). That slot then holds the intersection object itself. With no
    ''' intersection, the line is left unchanged and the result is False.
    ''' </summary>
    Friend Function modifyExtendToLine(ByRef limitLine As slineType) As Boolean
        Dim meet As sVertexType = Me.calcIntersectionWithLine(limitLine)
        If meet IsNot Nothing Then
            Dim d1 As Double = Me.vertex(0).distanceToVertex(meet)
            Dim d2 As Double = Me.vertex(1).distanceToVertex(meet)
            If d1 < d2 Then
                Me.vertex(0) = meet
            Else
                Me.vertex(1) = meet
            End If
            Me.boundBox = Nothing
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The tip is v2, which is vertex(0) when arrowOnEnd is True and vertex(1) otherwise. The
    ''' polyline runs wing, tip, wing, with each wing of length size at angle degrees either side of
    ''' ang, taken from v2.ThemBproper(v1).
    ''' </summary>
    Friend Function getArrowHead(size As Double, angle As Double, arrowOnEnd As Boolean) As sPolylineType
        Dim v1, v2 As sVertexType
        If arrowOnEnd Then
            v1 = Me.vertex(1)
            v2 = Me.vertex(0)
        Else
            v1 = Me.vertex(0)
            v2 = Me.vertex(1)
        End If

        Dim ang As Double = v2.ThemBproper(v1).getAngleDeg

        Dim arrow = New sPolylineType
        arrow.replicateCommonFrom(Me)
        arrow.addVertex(v2.themA_deg(ang + angle, size))
        arrow.addVertex(v2.clone)
        arrow.addVertex(v2.themA_deg(ang - angle, size))


        Return arrow

    End Function
    ''' <summary>
    ''' Builds a closed four-vertex outline: v1 and v2 on one long side, with v3 and v4 stepped by
    ''' distance along 90 - ang. The vertices are added as v1, v2, v4, v3 so the loop goes round
    ''' without crossing. With bothSides, the first side is shifted by -distance/2 beforehand, which
    ''' centres the band on the line.
    ''' </summary>
    Friend Function extrude(ByVal distance As Double, bothSides As Boolean, Optional ByVal arcsOnEnds As Boolean = False) As sPolylineType
        Dim polar = Me.vertex(0).ThemB(Me.vertex(1))
        Dim ang = polar.getAngleDeg

        Dim v1, v2, v3, v4 As sPolylineVertexType
        If bothSides Then
            v1 = New sPolylineVertexType(Me.vertex(0).themA_deg(90 - ang, -distance / 2), 0)
            v2 = New sPolylineVertexType(Me.vertex(1).themA_deg(90 - ang, -distance / 2), 0)
        Else
            v1 = New sPolylineVertexType(Me.vertex(0), 0)
            v2 = New sPolylineVertexType(Me.vertex(1), 0)
        End If
        v3 = New sPolylineVertexType(v1.themA_deg(90 - ang, distance), 0)
        v4 = New sPolylineVertexType(v2.themA_deg(90 - ang, distance), 0)

        ' A bulge of ±1 turns the segment after that vertex into a half circle, which rounds the
        ' ends v2→v4 and v3→v1. The sign flips with the sign of distance.
        If arcsOnEnds Then
            If distance > 0 Then
                v2.bulge = -1
                v3.bulge = -1
            Else
                v2.bulge = 1
                v3.bulge = 1
            End If
        End If
        Dim out As New sPolylineType(Me.layer, Me.color)
        out.addVertex(v1)
        out.addVertex(v2)
        out.addVertex(v4)
        out.addVertex(v3)
        out.closed = True

        Return out

    End Function
    Friend Function clone() As slineType
        Dim AA As New slineType(Me.vertex(0).clone, Me.vertex(1).clone, "0", "ByLayer")
        AA.replicateCommonFrom(Me)
        Return AA
    End Function
    Friend Overrides Sub move(dx As Double, dy As Double, dz As Double)
        ' Vertices change in place. The cached bound box is reset.
        Me.boundBox = Nothing
        For Each vv In Me.vertex
            vv.move(dx, dy, dz)
        Next
    End Sub
    ''' <summary>
    ''' Each vertex rotates in place and the cache is cleared, as in move.
    ''' </summary>
    Friend Overrides Sub rotateDeg(angleDeg As Double)
        Me.boundBox = Nothing
        For Each vv In Me.vertex
            vv.rotateDeg(angleDeg)
        Next
    End Sub
    Friend Overrides Function draw(ByRef surf As Graphics, ByRef caller As classEntitiesCollection, ByRef scale As Double) As Boolean
        Try
            Dim pen = caller.getPenFromAttributes(Me, scale)
            ' Any error while getting the pen or drawing is caught here, so it does not reach the
            ' caller.
            surf.DrawLine(pen, Me.vertex(0).convert2screenPointF(), Me.vertex(1).convert2screenPointF)
        Catch ex As Exception

        End Try
    End Function
End Class
End Namespace
