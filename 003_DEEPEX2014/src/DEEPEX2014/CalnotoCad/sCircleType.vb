Namespace DEEPEX2014.CalnotoCad
Public Class sCircleType
    Inherits sEntityGeneric

    Friend center As New sVertexType
    Friend radius As Double
    Friend isFilled As Boolean = False
    ''' <summary>
    ''' 0 uniform fill; greater than 0 radius of an inner ellipse added to the filled path
    ''' </summary>
    ''' <remarks></remarks>
    Friend isFilledInsideRadius = 0
    Friend cacheDirty As Boolean = True

    Sub New()
        MyBase.New("0", "ByLayer")
    End Sub
    Sub New(ByVal centerPt As sVertexType, ByVal radiusCir As Double)
        MyBase.New("0", "ByLayer")
        Me.center.x = centerPt.x
        Me.center.y = centerPt.y
        Me.radius = radiusCir
    End Sub

    Public Overrides Function getBoundBox() As RectangleF
        If Me.boundBox = Nothing Or Me.cacheDirty = True Then Me.boundBox = New RectangleF(center.x - radius, center.y + radius, radius * 2.0, radius * 2.0)
        Return boundBox
    End Function

    ''' <summary>
    ''' Returns Nothing for separate, nested or coincident circles, one point for external tangency,
    ''' and two points otherwise. Internal tangency passes the checks and yields two equal points.
    ''' </summary>
    Friend Function intersectWithCirce(ByRef interCircle As sCircleType) As List(Of sVertexType)

        Dim x0 As Double = Me.center.x
        Dim y0 As Double = Me.center.y
        Dim x1 As Double = interCircle.center.x
        Dim y1 As Double = interCircle.center.y
        ' r0 and r1 are the offsets between the two centers, not radii.
        Dim r0 As Double = Me.center.x - interCircle.center.x
        Dim r1 As Double = Me.center.y - interCircle.center.y
        Dim d As Double = Math.Sqrt(r0 * r0 + r1 * r1)

        If d > Me.radius + interCircle.radius Then
            '1) No intersection
            'there are no solutions, the circles are separate.
            Return Nothing
        ElseIf d < Math.Abs(Me.radius - interCircle.radius) Then
            '    2) No intersection
            'there are no solutions because one circle is contained within the
            'other.
            Return Nothing
        ElseIf (d = 0 AndAlso Me.radius = interCircle.radius) Then
            '3) Coincident circles
            'there are an infinite number of solutions because the circles are
            'coincident.
            Return Nothing
        Else
            Dim result As New List(Of sVertexType)
            ' a is the distance from this center to the chord midpoint and h is half the chord.
            ' With both radii 5 and d = 6, a = 3 and h = 4.
            Dim a As Double = (Math.Pow(Me.radius, 2) - Math.Pow(interCircle.radius, 2) + Math.Pow(d, 2)) / (2 * d)
            Dim h As Double = Math.Sqrt(Math.Pow(Me.radius, 2) - a * a)
            Dim x2 As Double = x0 + a * (x1 - x0) / d
            Dim y2 As Double = y0 + a * (y1 - y0) / d
            Dim x3 As Double
            Dim y3 As Double

            ' p1 and p2 lie on opposite sides of the line joining the centers.
            x3 = x2 + h * (y1 - y0) / d
            y3 = y2 - h * (x1 - x0) / d
            Dim p1 As New sVertexType(x3, y3)
            x3 = x2 - h * (y1 - y0) / d
            y3 = y2 + h * (x1 - x0) / d
            Dim p2 As New sVertexType(x3, y3)

            '4) Intersection at two points
            'there are two solutions.

            result.Add(p1)
            ' This is an exact comparison, so a distance off by rounding returns two almost equal
            ' points.
            If d <> Me.radius + interCircle.radius Then
                'if 2 circles are tangent, return only 1 sVertexType
                result.Add(p2)
            End If

            Return result
        End If
    End Function

    Friend Overrides Function draw(ByRef surf As System.Drawing.Graphics, ByRef caller As CalnotoCad.classEntitiesCollection, ByRef scale As Double) As Boolean
        Dim bbox = Me.getBoundBox()

        If isFilled = True Then
            Dim myBrush As SolidBrush = caller.getBrushFromColor(Me.color, Me.layer, 255)
            ' The inner ellipse goes into the same path. With the default alternate fill mode,
            ' FillPath leaves the inner disc empty and draws a ring.
            If Me.isFilledInsideRadius > 0 Then
                Dim tRadius As Single = Me.isFilledInsideRadius
                Dim myCircleGraphPath As New System.Drawing.Drawing2D.GraphicsPath
                myCircleGraphPath.AddEllipse(bbox.X, -bbox.Y, bbox.Width, bbox.Height)
                ' Y is negated and offset by the radius so the rectangle starts at the inner
                ' circle's screen top.
                myCircleGraphPath.AddEllipse(CSng(Me.center.x - tRadius), CSng(-(Me.center.y + tRadius)), tRadius * 2.0F, tRadius * 2.0F)
                surf.FillPath(myBrush, myCircleGraphPath)
                myCircleGraphPath.Dispose()
            Else
                surf.FillEllipse(myBrush, bbox.X, -bbox.Y, bbox.Width, bbox.Height)
            End If
        Else
            Dim myPen = caller.getPenFromAttributes(Me, scale)
            surf.DrawEllipse(myPen, bbox.X, -bbox.Y, bbox.Width, bbox.Height)
        End If


    End Function
    Friend Overrides Sub move(dx As Double, dy As Double, dz As Double)
        Me.center.move(dx, dy, dz)
        Me.cacheDirty = True
    End Sub

    Friend Overrides Sub rotateDeg(angleDeg As Double)
        Me.center.rotateDeg(angleDeg)
        Me.cacheDirty = True
    End Sub

#Region "Utility"
    ''' <summary>
    ''' D1 and D2 are diameters. Placing both centers on the x-axis makes the common chord vertical,
    ''' so each triangle height is an x difference. Nested or separate circles give Nothing and
    ''' return 0.
    ''' </summary>
    Public Shared Function calculateCircleOverlapArea(ByVal D1 As Double, ByVal D2 As Double, ByVal distance As Double) As Double
        Dim T1 As New sCircleType(New sVertexType(0, 0, 0), D1 / 2.0)
        Dim T2 As New sCircleType(New sVertexType(distance, 0, 0), D2 / 2.0)

        Dim Intersections As List(Of sVertexType) = T1.intersectWithCirce(T2)

        If Intersections Is Nothing Then Return 0 'distanza troppo grande
        If Intersections.Count = 1 Then Return 0 'tangenti

        Dim l As Double = Intersections(0).distanceToVertex(Intersections(1))

        Dim c1x As Double = Intersections(0).x
        Dim d1x As Double = distance - Intersections(0).x

        ' Each segment is the sector minus the triangle from the center to the chord. If the chord
        ' lies past a center, c1x or d1x is negative and the segment grows beyond half the circle.
        Dim Ac As Double = (l * c1x) / 2.0
        Dim Ad As Double = (l * d1x) / 2.0


        Dim angleT1A As Double = T1.center.ThemBproper(Intersections(0)).getAngleDeg
        Dim angleT1B As Double = T1.center.ThemBproper(Intersections(1)).getAngleDeg


        ' Azimuths run clockwise from +Y, so Max minus Min is the angle under 180 degrees; it faces
        ' the other circle unless the chord lies past the center, when the rest of 360 is taken.
        ' Worked example: D1 = D2 = 10 and distance 6 give chord 8, Ac = 12, angle 106.26, sector
        ' 23.18, segment 11.18 and total 22.37.
        Dim angleT1 As Double = Math.Max(angleT1A, angleT1B) - Math.Min(angleT1A, angleT1B)
        If c1x < 0 Then angleT1 = 360.0 - angleT1
        Dim areaT1 As Double = Math.PI * T1.radius ^ 2 * angleT1 / 360.0
        Dim sT1 As Double = areaT1 - Ac

        Dim angleT2A As Double = T2.center.ThemBproper(Intersections(0)).getAngleDeg
        Dim angleT2B As Double = T2.center.ThemBproper(Intersections(1)).getAngleDeg
        Dim angleT2 As Double = Math.Max(angleT2A, angleT2B) - Math.Min(angleT2A, angleT2B)
        If d1x < 0 Then angleT2 = 360.0 - angleT2
        Dim areaT2 As Double = Math.PI * T2.radius ^ 2 * angleT2 / 360.0
        Dim sT2 As Double = areaT2 - Ad

        'calcolo area mediante altezza ed area del triangolo
        Return sT1 + sT2


    End Function

#End Region

End Class
End Namespace
