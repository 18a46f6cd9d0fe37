' Holds the 2D geometry helpers and the lining and polyline records of the model. lineFirstdegree
' stores a straight line either as y = a*x + b or, when isyy is True, as the vertical line x = xo,
' and uses its travel sign to build offset parallel lines, perpendicular feet and intersections.
' polygon keeps vertex lists and their maxima, and withinperimeteR runs an even-odd crossing count
' from the test point to a far point, driven by the result codes of SegmentsIntersecting.
' segmentLining reads its section properties live from Project3D.Linings, and UserPolyline chains
' userSegment points; each record's WriteToXML element names must match the cases its ReadFromXML
' looks for.
Namespace DEEPEX2014

    ''' <summary>
    ''' The sign field records the direction of travel from the first defining point to the second,
    ''' so getParallelLines can tell the left side from the right side.
    ''' </summary>
    Public Class lineFirstdegree
        Public a, b As Double
        Public isyy As Boolean
        Public xo As Double
        Public sign As Double = 1
        Public Sub New(ByVal xo As Double)
            isyy = True
            Me.xo = xo
        End Sub

        Public Sub New(ByVal a As Double, ByVal b As Double)
            isyy = False
            Me.a = a
            Me.b = b
        End Sub

        ''' <summary>
        ''' Equal x values give a vertical line and leave a and b at 0. sign follows x2 - x1 and
        ''' falls back to y2 - y1 only when x is unchanged, so two identical points get -1. For
        ''' example, (0,0) to (2,1) gives a = 0.5, b = 0 and sign = 1.
        ''' </summary>
        Public Sub New(ByVal x1 As Object, ByVal x2 As Object, ByVal y1 As Object, ByVal y2 As Object)
            If x1 = x2 Then
                isyy = True
                xo = x1
            Else
                a = (y2 - y1) / (x2 - x1)
                b = (y2 - y1) / (x2 - x1) * (-x1) + y1
                isyy = False
            End If

            Dim difference_x As Double = x2 - x1
            Dim difference_y As Double = y2 - y1
            'Calculate the sign.
            If difference_x = 0 Then
                If difference_y > 0 Then
                    sign = 1
                Else
                    sign = -1
                End If
            ElseIf difference_y = 0 Then
                If difference_x > 0 Then
                    sign = 1
                Else
                    sign = -1
                End If
            Else
                If difference_x > 0 And difference_y > 0 Then
                    sign = 1
                ElseIf difference_x < 0 And difference_y > 0 Then
                    sign = -1
                ElseIf difference_x < 0 And difference_y < 0 Then
                    sign = -1
                ElseIf difference_x > 0 And difference_y < 0 Then
                    sign = 1
                End If
            End If
        End Sub

        ''' <summary>
        ''' lineL lies left of the travel direction at distance th + thickInit, and lineR lies right
        ''' of it at th - thickInit, so thickInit moves both lines the same way. A perpendicular
        ''' distance d shifts b by d*sqrt(1+a^2). For example, a = 0, b = 0, sign = 1, th = 2,
        ''' thickInit = 1 gives lineL y = 3 and lineR y = -1.
        ''' </summary>
        Public Sub getParallelLines(ByVal th As Double, ByRef lineL As lineFirstdegree, ByRef lineR As lineFirstdegree, Optional ByRef thickInit As Double = 0)
            If isyy Then
                lineL = New lineFirstdegree(xo - sign * (th + thickInit))
                lineR = New lineFirstdegree(xo + sign * (th - thickInit))
            Else
                lineL = New lineFirstdegree(a, sign * (th + thickInit) * Math.Sqrt(1 + a ^ 2) + b)
                lineR = New lineFirstdegree(a, -sign * (th - thickInit) * Math.Sqrt(1 + a ^ 2) + b)
            End If
        End Sub

        ''' <summary>
        ''' Returns in xc, yc the foot of the perpendicular from (xp, yp) and leaves xp and yp
        ''' unchanged. For y = x and the point (0,2), line2 is y = -x + 2, which meets y = x at
        ''' (1,1).
        ''' </summary>
        Public Sub pointInLineVertical(ByRef xp As Double, ByRef yp As Double, ByRef xc As Double, ByRef yc As Double)
            If isyy Then
                xc = xo
                yc = yp
            Else
                If a = 0 Then
                    xc = xp
                    yc = b
                Else
                    Dim line2 As New lineFirstdegree(-1 / a, yp + xp / a)
                    getIntersection(line2, xc, yc)
                End If
            End If
        End Sub

        ''' <summary>
        ''' A vertical line is evaluated in line2's slope form at xo. Two sloped lines are solved
        ''' from a*x + b = a2*x + b2, which needs different slopes to give a finite point.
        ''' </summary>
        Public Sub getIntersection(ByRef line2 As lineFirstdegree, ByRef xc As Double, ByRef yc As Double)
            If isyy Then
                xc = xo
                yc = line2.a * xo + line2.b
            ElseIf line2.isyy Then
                xc = line2.xo
                yc = a * line2.xo + b
            Else
                xc = ((line2.b) - b) / (a - line2.a)
                yc = a * xc + b
            End If
        End Sub

    End Class

    Friend Class polygon
        Public x As List(Of Double)
        Public y As List(Of Double)
        Public xmax, ymax As Double

        Public Sub New()
            x = New List(Of Double)
            y = New List(Of Double)
        End Sub

        ''' <summary>
        ''' The values are copied, so later edits to the caller's lists do not reach this polygon.
        ''' The maxima start at -1e8, and empty lists leave them there.
        ''' </summary>
        Public Sub New(ByVal x As List(Of Double), ByVal y As List(Of Double))
            Me.x = New List(Of Double)
            Me.y = New List(Of Double)
            Me.x.Clear()
            Me.y.Clear()
            Me.xmax = -100000000
            Me.ymax = -100000000
            For i = 0 To x.Count - 1
                Me.x.Add(x(i))
                Me.xmax = Math.Max(Me.xmax, x(i))
            Next
            For i = 0 To y.Count - 1
                Me.y.Add(y(i))
                Me.ymax = Math.Max(Me.ymax, y(i))
            Next
        End Sub

        ''' <summary>
        ''' The cached maxima are scaled together with the points, so the far point in
        ''' withinperimeteR stays outside the scaled shape.
        ''' </summary>
        Public Sub updateUnits(ByRef convL As Double)
            For i = 0 To x.Count - 1
                x(i) *= convL
            Next
            For i = 0 To y.Count - 1
                y(i) *= convL
            Next
            xmax *= convL
            ymax *= convL
        End Sub

        Public Function withinperimeteR(ByVal xo As Double, ByVal yo As Double) As Boolean
            Dim num = 0
            ' Math.Abs keeps the far point beyond the maximum even when it is negative: xmax = -10
            ' gives -8.3. A result of zero is replaced by 1.
            Dim xlarge = xmax + Math.Abs(0.17 * xmax)
            If xlarge = 0 Then xlarge = 1
            Dim ylarge = ymax + Math.Abs(0.063 * ymax)
            If ylarge = 0 Then ylarge = 1
            ' Edges join only consecutive stored points, so the shape is closed only when the last
            ' point repeats the first.
            For j = 0 To x.Count - 2
                Dim intersection = SegmentsIntersecting(New MeshSegment(New MeshNode(0, x(j), y(j), 0), New MeshNode(0, x(j + 1), y(j + 1), 0)), New MeshSegment(New MeshNode(0, xlarge, ylarge, 0), New MeshNode(0, xo, yo, 0)))
                ' A point lying on an edge counts as inside at once. Where the ray only passes
                ' through a vertex, that vertex is taken as lying on the non-positive side of the
                ' ray, and an edge along the ray is not counted.
                If intersection(0) = 1 Then
                    If xo >= Math.Min(x(j), x(j + 1)) And xo <= Math.Max(x(j), x(j + 1)) And yo >= Math.Min(y(j), y(j + 1)) And yo <= Math.Max(y(j), y(j + 1)) Then Return True
                ElseIf intersection(0) = 2 Then
                    If intersection.Length = 1 OrElse intersection(1) = 1 Then Return True
                    ' k is the edge endpoint that is not on the ray. Code {2,2,2} means the hit is
                    ' at vertex j+1, so k = j; {2,2,1} means the hit is at vertex j, so k = j+1.
                    Dim k As Integer = If(intersection(2) = 1, j + 1, j)
                    ' A positive cross product of (test point - far point) with (vertex k - far
                    ' point) means vertex k lies strictly left of the ray. A vertex touched by one
                    ' edge from each side is therefore counted once. Two edges on the same side
                    ' are counted zero or two times, which leaves the parity unchanged.
                    If (xo - xlarge) * (y(k) - ylarge) - (yo - ylarge) * (x(k) - xlarge) > 0 Then num += 1
                ElseIf intersection(0) = 3 Then
                    num += 1
                End If
            Next
            ' An odd number of crossings means the point is inside.
            If num Mod 2 = 0 Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Returns 0 for no hit or for the same segment, 1 when the two segments lie on one line, 2
        ''' with detail codes for endpoint touches, and 3 plus the crossing point for a proper
        ''' crossing. Here t runs along seg1 from n1, and u runs along seg2 from n1 to n2.
        ''' </summary>
        Public Function SegmentsIntersecting(ByVal seg1 As MeshSegment, ByVal seg2 As MeshSegment)

            'This function computes whether two line segments are intersecting and is taken from
            'Schneider, P.J., Eberly, D.H., 2003. Geometric Tools for Computer Graphics, 
            '     San Francisco: Morgan Kaufmann Publishers, p. 244

            Dim epsilon As Double = 0.0000001
            Dim p0 As MeshNode = seg1.n1
            Dim p1 As MeshNode = seg1.n2
            Dim q0 As MeshNode = seg2.n1
            Dim q1 As MeshNode = seg2.n2

            Dim r As MeshNode = New MeshNode(0, p1.x - p0.x, p1.y - p0.y, 0)
            Dim s As MeshNode = New MeshNode(0, q1.x - q0.x, q1.y - q0.y, 0)
            Dim w0 As MeshNode = New MeshNode(0, q0.x - p0.x, q0.y - p0.y, 0)

            ' Solving p0 + t*r = q0 + u*s gives t = w0xr/rxs and u = w0xs/rxs. w0xs holds w0
            ' crossed with r, and w0xr holds w0 crossed with s.
            Dim rxs As Double = cross2D(r, s)
            Dim w0xs As Double = cross2D(w0, r)
            Dim w0xr As Double = cross2D(w0, s)

            ' The same segment, in either direction, returns 0 before the collinear test can
            ' return 1.
            If (p0.x = q1.x And p0.y = q1.y And p1.x = q0.x And p1.y = q0.y) Then
                Return New Integer(0) {0}
            End If

            If (p0.x = q0.x And p0.y = q0.y And p1.x = q1.x And p1.y = q1.y) Then
                Return New Integer(0) {0}
            End If

            ' Parallel segments on one line return 1 whether or not they overlap, so
            ' withinperimeteR checks the bounding box itself.
            If Math.Abs(rxs) <= epsilon And Math.Abs(w0xs) <= epsilon Then
                Return New Integer(0) {1}
            End If
            If Math.Abs(rxs) <= epsilon And w0xs <> 0 Then
                Return New Integer(0) {0}
            End If
            ' Rounding to 8 decimals makes a hit within about 1e-8 of an endpoint equal exactly 0
            ' or 1 for the endpoint tests below.
            Dim t As Double = Math.Round((w0xr / rxs), 8)
            Dim u As Double = Math.Round(w0xs / rxs, 8)

            If (t = 1 Or t = 0) And (u = 1 Or u = 0) Then
                Return New Integer(0) {2}
            End If
            ' A second element of 2 marks a hit at an end of seg1 inside seg2, and the third
            ' element is 2 for n2 (t = 1) or 1 for n1 (t = 0). A second element of 1 marks a hit
            ' at an end of seg2, coded the same way.
            If t = 1 And (u > 0 And u < 1) Then
                Return New Integer(2) {2, 2, 2}
            End If
            If t = 0 And (u > 0 And u < 1) Then
                Return New Integer(2) {2, 2, 1}
            End If
            If u = 1 And (t > 0 And t < 1) Then
                Return New Integer(2) {2, 1, 2}
            End If
            If u = 0 And (t > 0 And t < 1) Then
                Return New Integer(2) {2, 1, 1}
            End If
            If rxs <> 0 And (t >= 0 And t <= 1) And (u >= 0 And u <= 1) Then
                ' Only this case returns a Double array, holding the rounded crossing point;
                ' callers compare element 0 as a number.
                Return New Double(2) {3, Math.Round(p0.x + t * r.x, 8), Math.Round(p0.y + t * r.y, 8)}
            End If
            Return New Integer(0) {0}
        End Function

        Public Function dotProduct(ByVal u, ByVal v)
            dotProduct = (u.x * v.x) + (u.y * v.y)
        End Function

        ''' <summary>
        ''' Late-bound, so it takes any objects that have x and y. The result is positive when v
        ''' turns counterclockwise from u.
        ''' </summary>
        Function cross2D(ByVal u, ByVal v)
            cross2D = (u.x * v.y) - (u.y * v.x)
        End Function

        Function distance(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
            Return (Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2))
        End Function

    End Class

    ''' <summary>
    ''' The stage arrays are indexed by stage number. E, I, A, thickness and Weight read
    ''' Project3D.Linings(SectionId) on each call, so changing SectionId changes all of them.
    ''' </summary>
    Public Class segmentLining
        Public name As String
        Public SectionId As Integer
        Public stg_Activity() As Boolean
        Public stg_Contraction() As Double
        Public stg_hasContraction() As Double
        Public stg_HydrostaticPressure() As Double
        Public stg_StiffnessAdjust() As Double 'multiplier for stiffness; not normally used , except for soil parameters
        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal sectionid As Integer)
            Me.name = name
            Me.SectionId = sectionid
        End Sub
        Public Function E()
            E = Project3D.Linings(SectionId).Eeq
        End Function
        Public Function I()
            I = Project3D.Linings(SectionId).Ieq
        End Function
        Public Function A()
            A = Project3D.Linings(SectionId).Aeq
        End Function
        Public Function thickness()
            thickness = Project3D.Linings(SectionId).heq
        End Function
        Public Function Weight()
            Weight = Project3D.Linings(SectionId).Weq
        End Function
        ''' <summary>
        ''' Only name and SectionId are carried over, so the copy needs redimStg before its stage
        ''' arrays are used.
        ''' </summary>
        Public Function copyme()
            copyme = New segmentLining(Me.name, Me.SectionId)
        End Function

        ''' <summary>
        ''' ReDim without Preserve discards earlier values, leaving nstages default entries (False
        ''' or 0) in each array.
        ''' </summary>
        Public Sub redimStg(ByVal nstages As Integer)
            ReDim stg_Activity(0 To nstages - 1)
            ReDim stg_Contraction(0 To nstages - 1)
            ReDim stg_hasContraction(0 To nstages - 1)
            ReDim stg_HydrostaticPressure(0 To nstages - 1)
            ReDim stg_StiffnessAdjust(0 To nstages - 1)
        End Sub

        Public Sub WriteToXML(ByRef v As System.Xml.XmlWriter, ByRef ID As String)
            v.WriteStartElement("segmentLining")
            v.WriteAttributeString("ID", ID)
            v.WriteElementString("name", name)
            v.WriteElementString("SectionId", SectionId)
            v.WriteEndElement()

        End Sub

        Public Sub ReadFromXML(ByRef xl As System.Xml.XmlNodeList)

            For Each xn As System.Xml.XmlNode In xl

                Select Case xn.LocalName

                    Case "name"
                        name = xn.InnerText
                    Case "SectionId"
                        ' InnerText is converted implicitly to Integer, so non-numeric text
                        ' throws.
                        SectionId = xn.InnerText
                End Select

            Next
        End Sub

    End Class
    Public Class soilLossArea
        Public AreasIncluded As New List(Of Integer)
        Public ControlSegmentsIncluded As New List(Of Integer)
        Public A, xc, yc As Double 'polylin area

        Public Sub gg()
        End Sub




    End Class


    Public Class UserPolyline
        Public Name As String
        Public pointlist As New List(Of userSegment)
        Public isHighlighted As Boolean = False

        Public Sub New()

        End Sub

        Public Sub New(ByVal name As String)
            Me.Name = name

        End Sub

        Public Sub updateUnits(ByRef convL As Double)
            For i = 0 To pointlist.Count - 1
                pointlist(i).updateUnits(convL)
            Next
        End Sub

        ''' <summary>
        ''' Each point's isInsideSegment is given the previous point's coordinates, and the first
        ''' True stops the loop. Fewer than two points return False.
        ''' </summary>
        Public Function isInsidePoly(ByVal xp As Double, ByVal yp As Double, ByRef width As Double)
            Dim result As Object = False
            For i = 1 To pointlist.Count - 1
                result = pointlist(i).isInsideSegment(pointlist(i - 1).x, pointlist(i - 1).y, xp, yp, width)
                If result Then Exit For
            Next

            Return result
        End Function


        ''' <summary>
        ''' Each point is copied through its own copyme. isHighlighted is not carried over, so the
        ''' copy starts unhighlighted.
        ''' </summary>
        Public Function copyme()
            Dim uP As New UserPolyline(Name)
            For i = 0 To pointlist.Count - 1
                uP.pointlist.Add(pointlist(i).copyme)
            Next
            Return uP
        End Function

        Public Sub WriteToXML(ByRef v As System.Xml.XmlWriter, ByRef ID As String)
            v.WriteStartElement("UserPolyline")
            v.WriteAttributeString("ID", ID)
            v.WriteElementString("Name", Name)
            For i = 0 To pointlist.Count - 1
                pointlist(i).WriteToXML(v, ID)
            Next
            v.WriteEndElement()

        End Sub


        ''' <summary>
        ''' Same as WriteToXML except for the element name, so a reader must expect UserPolylineEx.
        ''' </summary>
        Public Sub WriteToXMLex(ByRef v As System.Xml.XmlWriter, ByRef ID As String)
            v.WriteStartElement("UserPolylineEx")
            v.WriteAttributeString("ID", ID)
            v.WriteElementString("Name", Name)
            For i = 0 To pointlist.Count - 1
                pointlist(i).WriteToXML(v, ID)
            Next
            v.WriteEndElement()
        End Sub

        ''' <summary>
        ''' The list is cleared first, so reading replaces the points rather than appending to them.
        ''' Child nodes other than Name and userSegment are ignored, and each point starts at (0,0)
        ''' before its own ReadFromXML fills it.
        ''' </summary>
        Public Sub ReadFromXML(ByRef xl As System.Xml.XmlNodeList)
            pointlist.Clear()
            For Each xn As System.Xml.XmlNode In xl

                Select Case xn.LocalName
                    Case "Name"
                        Name = xn.InnerText
                    Case "userSegment"
                        Dim user As New userSegment(0, 0)
                        user.ReadFromXML(xn.ChildNodes)
                        pointlist.Add(user)
                End Select

            Next


        End Sub
    End Class

End Namespace
