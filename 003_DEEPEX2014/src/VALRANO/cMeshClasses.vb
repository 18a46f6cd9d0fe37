' Holds the geometry of a 2-D mesh: nodes with coordinates, polygon outlines made of ordered node
' lists, two-node segments, and triangles that refer to nodes by integer index. MeshPolySegment
' does the geometry work: shoelace area and centroid, point-on-edge and point-in-polygon tests,
' and a segment intersection classifier that the point-in-polygon test uses. The polygon loops
' only walk consecutive pairs n(i)-n(i+1), so an outline is closed only when its last node repeats
' the first. Nodes and polygons write themselves to XML as nested elements and read back the same
' layout; per-stage arrays must be sized by redimStg before use.
Option Explicit On

Imports System.Collections.Generic

Namespace DEEPEX2014
    ''' <summary>
    ''' The basic mesh element
    ''' </summary>
    Public Class MeshNode
        Public x As Double
        Public y As Double
        Public id As Integer
        Public meshD As Double
        ''' <summary>
        ''' Not set by the constructor, so it starts False on every new node.
        ''' </summary>
        Public IntersectNode As Boolean = False

        Public Sub New(id, x, y, meshD)
            Me.id = id
            Me.x = x
            Me.y = y
            Me.meshD = meshD
        End Sub

        ''' <summary>
        ''' Copies id, x, y and meshD only, so the copy's IntersectNode is always False.
        ''' </summary>
        Function clone()
            Return New MeshNode(id, x, y, meshD)
        End Function


        Sub WriteToXML(ByRef v As System.Xml.XmlWriter, ByRef ID As String)
            v.WriteStartElement("MeshNode")
            ' The ID attribute is the caller's string and is separate from the id element written
            ' below.
            v.WriteAttributeString("ID", ID)


            ' Numbers and the Boolean become element text through Visual Basic's implicit string
            ' conversion, and ReadFromXML converts them back the same way.
            v.WriteElementString("x", x)
            v.WriteElementString("y", y)
            v.WriteElementString("id", id)
            v.WriteElementString("meshD", meshD)
            v.WriteElementString("IntersectNode", IntersectNode)
            v.WriteEndElement()

        End Sub


        ''' <summary>
        ''' Expects the child nodes of one MeshNode element; unknown names are ignored and absent
        ''' ones leave the current field value.
        ''' </summary>
        Sub ReadFromXML(ByRef xl As Xml.XmlNodeList)
            Dim xnode As System.Xml.XmlNode
            For Each xnode In xl
                Select Case xnode.LocalName
                    Case "x"
                        Me.x = xnode.InnerText
                    Case "y"
                        Me.y = xnode.InnerText
                    Case "id"
                        Me.id = xnode.InnerText
                    Case "meshD"
                        Me.meshD = xnode.InnerText
                    Case "IntersectNode"
                        Me.IntersectNode = xnode.InnerText

                End Select
            Next
        End Sub

    End Class

    Public Class MeshPolySegment
        ''' <summary>
        ''' Ordered outline nodes; every edge is the pair n(i), n(i+1).
        ''' </summary>
        Public n As New List(Of MeshNode)
        Public Active As Boolean = True
        Public id As Integer


        'Stage info
        Public stg_Activity() As Boolean
        ''' <summary>
        ''' The stage arrays stay Nothing until redimStg sizes them.
        ''' </summary>
        Public stg_HasPartialActivity() As Boolean
        Public stg_PartialActivity() As Double  'percent activity of area
        Public stg_HydrostaticPressure() As Double 'pressure at the centroid (used for wet dry vents)

        'main calcs
        Public Area As Double
        ''' <summary>
        ''' Xc and Yc are only filled by calcCentroid; the constructors leave them at zero.
        ''' </summary>
        Public Xc As Double
        Public Yc As Double

        Public Sub New()

        End Sub


        Public Sub New(n As List(Of MeshNode))
            ' The caller's list is stored by reference, not copied, and Area is computed only
            ' here, so later node edits need calcArea again.
            Me.n = n
            Me.Area = calcArea()
        End Sub
        'change of length units
        Sub updateUnits(ByRef Lconv)
            Me.Xc *= Lconv
            Me.Yc *= Lconv

            For i = 0 To Me.n.Count - 1
                Me.n(i).x *= Lconv
                Me.n(i).y *= Lconv
            Next
            ' Area is recomputed from the scaled nodes, so it grows by Lconv squared.
            Me.Area = Me.calcArea
        End Sub
        'multiple stage support
        Sub redimStg(nstages As Integer)
            ' ReDim without Preserve discards earlier stage values; valid indexes run 0 to
            ' nstages-1.
            ReDim Me.stg_Activity(nstages - 1)
            ReDim Me.stg_PartialActivity(nstages - 1)
            ReDim Me.stg_HasPartialActivity(nstages - 1)

            ReDim Me.stg_HydrostaticPressure(nstages - 1)
        End Sub


        Function copyme() As MeshPolySegment
            Dim ns As New List(Of MeshNode)
            For i = 0 To Me.n.Count - 1
                ' Fresh nodes with meshD 0; stage arrays and centroid are not carried over, and
                ' Area is recomputed by the constructor.
                ns.Add(New MeshNode(Me.n(i).id, Me.n(i).x, Me.n(i).y, 0))
            Next
            copyme = New MeshPolySegment(ns)
            copyme.Active = Me.Active
            copyme.id = Me.id

        End Function

        ''' <summary>
        ''' Returns the index of the first edge containing the point, or -1; a point on a shared
        ''' vertex reports the lower edge index.
        ''' </summary>
        Function onPolyline(xo As Double, yo As Double) As Integer
            For i = 0 To Me.n.Count - 2
                If Me.NodeInSegment(Me.n(i).x, Me.n(i).y, Me.n(i + 1).x, Me.n(i + 1).y, xo, yo) Then
                    Return i
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Every comparison is made after rounding to 4 decimals. For the edge (0,0)-(2,2) and
        ''' point (1,1.00001), m is 1, the line gives y = 1, and both round to 1.0000, so the point
        ''' counts as on the edge.
        ''' </summary>
        Function NodeInSegment(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, xo As Double, yo As Double)

            Dim xh = Math.Max(x1, x2)
            Dim yh = Math.Max(y1, y2)
            Dim xl = Math.Min(x1, x2)
            Dim yl = Math.Min(y1, y2)
            'check if vertical
            If Math.Round(x2, 4) = Math.Round(x1, 4) Then
                If Math.Round(xo, 4) = Math.Round(x1, 4) Then
                    If Math.Round(yo, 4) <= Math.Round(yh, 4) And Math.Round(yo, 4) >= Math.Round(yl, 4) Then
                        Return True
                    End If
                End If
                'check if horizontal
            ElseIf Math.Round(y2, 4) = Math.Round(y1, 4) Then
                If Math.Round(yo, 4) = Math.Round(y1, 4) Then
                    If Math.Round(xo, 4) <= Math.Round(xh, 4) And Math.Round(xo, 4) >= Math.Round(xl, 4) Then
                        Return True
                    End If
                End If
            Else  'line is not horizontal or vertical
                Dim m = (y2 - y1) / (x2 - x1)
                If Math.Round(yo, 4) = Math.Round(m * (xo - x1) + y1, 4) Then
                    If Math.Round(yo, 4) <= Math.Round(yh, 4) And Math.Round(yo, 4) >= Math.Round(yl, 4) Then
                        If Math.Round(xo, 4) <= Math.Round(xh, 4) And Math.Round(xo, 4) >= Math.Round(xl, 4) Then
                            Return True
                        End If
                    End If
                End If
            End If

            Return False
        End Function

        ''' <summary>
        ''' returns whether a node is interior to the poly
        ''' </summary>
        Function interiorPoint(xo As Double, yo As Double, includeperimeter As Boolean, includeinterior As Boolean) As Boolean
            '1 find and xmax, ymax
            Dim maxX As Double = -1000000
            Dim maxY As Double = -1000000
            For i = 0 To Me.n.Count - 1
                maxX = Math.Max(maxX, Me.n(i).x)
                maxY = Math.Max(maxY, Me.n(i).y)
            Next
            '2 iterate counterclockwise around polygon counting # of intersections with a segment extending from outside xmax, ymax to the point in question
            Dim crosses As Integer = 0
            ' The ray starts beyond the outline's upper-right extent; with maxX 10 and maxY 10 it
            ' starts at (11.7, 10.63), and a value near zero becomes 1.
            Dim x0 As Double = maxX + Math.Abs(0.17 * maxX)
            If Math.Abs(x0) < 1.0E-03 Then x0 = 1.0
            Dim y0 As Double = maxY + Math.Abs(0.063 * maxY)
            If Math.Abs(y0) < 1.0E-03 Then y0 = 1.0
            For i = 0 To Me.n.Count - 2
                Dim rc = Me.SegmentsIntersecting(New MeshSegment(New MeshNode(0, Me.n(i).x, Me.n(i).y, 0), New MeshNode(0, Me.n(i + 1).x, Me.n(i + 1).y, 0)),
                                             New MeshSegment(New MeshNode(0, x0, y0, 0), New MeshNode(0, xo, yo, 0)))
                ' A result of 1 or 2 on any edge ends the test at once with the includeperimeter
                ' value, before further crossings are counted.
                If rc(0) = 1 Or rc(0) = 2 Then 'lines are the same or touching
                    If includeperimeter Then Return True Else Return False
                ElseIf rc(0) = 3 Then
                    crosses += 1
                End If
            Next
            '3 if crosses is even, then the point is outside, otherwise it is inside
            If Not includeinterior Then Return False
            ' One crossing, as for the center of a closed square, is odd and means inside; zero or
            ' two mean outside.
            If crosses Mod 2 = 0 Then Return False Else Return True
        End Function

        Sub WriteToXML(ByRef v As System.Xml.XmlWriter, ByRef ID As String)
            ' Each node is written with the polygon's ID attribute; Area, centroid and stage
            ' arrays are not written.
            v.WriteStartElement("MeshPolySegment")
            v.WriteAttributeString("ID", ID)

            'data here
            v.WriteElementString("id", Me.id)
            v.WriteElementString("Active", Me.Active)

            For i = 0 To Me.n.Count - 1
                Me.n(i).WriteToXML(v, ID)
            Next

            v.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Same content as the overload above, under an element name chosen by the caller.
        ''' </summary>
        Sub WriteToXML(ByRef name As String, ByRef v As System.Xml.XmlWriter, ByRef ID As String)
            v.WriteStartElement(name)
            v.WriteAttributeString("ID", ID)

            'data here
            v.WriteElementString("id", Me.id)
            v.WriteElementString("Active", Me.Active)

            For i = 0 To Me.n.Count - 1
                Me.n(i).WriteToXML(v, ID)
            Next

            v.WriteEndElement()
        End Sub

        Sub ReadFromXML(ByRef xl As Xml.XmlNodeList)
            Dim xnode As System.Xml.XmlNode
            ' Existing nodes are dropped first; Area is not recomputed after reading.
            Me.n.Clear()
            For Each xnode In xl
                Select Case xnode.LocalName
                    Case "id"
                        Me.id = xnode.InnerText
                    Case "Active"
                        Me.Active = xnode.InnerText
                    Case "MeshNode"
                        Dim MN As New MeshNode(0, 0, 0, 0)
                        MN.ReadFromXML(xnode.ChildNodes)
                        Me.n.Add(MN)
                End Select
            Next
        End Sub


        ''' <summary>
        ''' Returns any intersection point of two segments
        ''' </summary>
        ''' <param name="seg1"></param>
        ''' <param name="seg2"></param>
        ''' <returns>array of catagories of intersection
        ''' 0 no intersection
        ''' 1 lines are the same
        ''' 2 lines touch at one point only (share an endpoint)
        ''' 3 lines intersect in one point
        ''' </returns>
        Function SegmentsIntersecting(seg1 As MeshSegment, seg2 As MeshSegment)
            ' Tolerance for treating the cross products as zero.
            Dim SMALL_NUM As Double = 0.0000001
            Dim n1 As MeshNode = seg1.n1
            Dim n2 As MeshNode = seg1.n2
            Dim n3 As MeshNode = seg2.n1
            Dim n4 As MeshNode = seg2.n2

            ' u and v are the direction vectors of the two segments and w runs from seg1's start
            ' to seg2's start; MeshNode is reused here only as an x,y pair.
            Dim u As New MeshNode(0, n2.x - n1.x, n2.y - n1.y, 0)
            Dim v As New MeshNode(0, n4.x - n3.x, n4.y - n3.y, 0)
            Dim w As New MeshNode(0, n3.x - n1.x, n3.y - n1.y, 0)
            Dim D As Double = cross2D(u, v)
            Dim s As Double = cross2D(w, u)
            Dim t As Double = cross2D(w, v)
            ' test if they are parallel (includes either being a point)
            If n1.x = n4.x And n1.y = n4.y And n2.x = n3.x And n2.y = n3.y Then 'intersecting at ends
                Return {0}
            ElseIf n1.x = n3.x And n1.y = n3.y And n2.x = n4.x And n2.y = n4.y Then 'intersceting at ends
                Return {0}
            ElseIf (Math.Abs(D) <= SMALL_NUM And Math.Abs(s) <= SMALL_NUM) Then ' they are collinear or degenerate

                Return {1}
            ElseIf (Math.Abs(D) <= SMALL_NUM And Not s = 0) Then
                'they are parallel--so they don't intersect
                Return {0}
            Else
                ' sn is the intersection's position along seg1 and tn along seg2, both rounded to
                ' 5 decimals so near-end hits count as exact ends. For seg1 (0,0)-(2,0) and seg2
                ' (1,-1)-(1,1): D = 4, s = 2, t = 2, so sn = tn = 0.5 and the result is {3, 1, 0}.
                Dim sn As Double = Math.Round(t / D, 5)
                Dim tn As Double = Math.Round(s / D, 5)
                If (sn = 1.0 Or sn = 0.0) And (tn = 1.0 Or tn = 0.0) Then 'end points intersect the other line
                    Return {2}
                ElseIf sn = 1.0 And (tn > 0.0 And tn < 1.0) Then
                    Return {2, 2, 2}
                ElseIf sn = 0.0 And (tn > 0.0 And tn < 1.0) Then
                    Return {2, 2, 1}
                ElseIf tn = 1.0 And (sn > 0.0 And sn < 1.0) Then
                    Return {2, 1, 2}
                ElseIf tn = 0.0 And (sn > 0.0 And sn < 1.0) Then
                    Return {2, 1, 1}

                ElseIf Not D = 0 And (sn >= 0.0 And sn <= 1.0 And tn >= 0.0 And tn <= 1.0) Then
                    'They are skew and intersect
                    Return {3, Math.Round(n1.x + sn * u.x, 8), Math.Round(n1.y + sn * u.y, 8)}
                Else
                    ' The crossing point would lie outside one of the segments.
                    Return {0}
                End If
            End If
        End Function


        ''' <summary>
        ''' Z component of the 2-D cross product; positive when v turns counterclockwise from u.
        ''' </summary>
        Function cross2D(u, v)
            Return (u.x * v.y - u.y * v.x)
        End Function

        ''' <summary>
        ''' Shoelace sum over consecutive pairs; the closed square (0,0),(1,0),(1,1),(0,1),(0,0)
        ''' gives terms 0, 1, 1, 0, so the area is 2/2 = 1. Abs makes the result independent of
        ''' winding direction.
        ''' </summary>
        Friend Function calcArea() As Double
            'returns the area of a poly segment
            Dim runsum As Double = 0.0
            For i = 0 To Me.n.Count - 2

                Dim x1 As Double = Me.n(i).x
                Dim y1 As Double = Me.n(i).y
                Dim x2 As Double = Me.n(i + 1).x
                Dim y2 As Double = Me.n(i + 1).y
                runsum += x1 * y2 - x2 * y1
            Next

            Return Math.Abs(runsum / 2)
        End Function

        Sub calcCentroid()
            Dim runsum As Double = 0.0
            Dim Sx As Double = 0.0
            Dim Sy As Double = 0.0

            For i = 0 To Me.n.Count - 2
                Dim x1 As Double = Me.n(i).x
                Dim y1 As Double = Me.n(i).y
                Dim x2 As Double = Me.n(i + 1).x
                Dim y2 As Double = Me.n(i + 1).y
                runsum += x1 * y2 - x2 * y1
                Sx += (x1 + x2) * (x1 * y2 - x2 * y1)
                Sy += (y1 + y2) * (x1 * y2 - x2 * y1)
            Next
            ' The signed area is kept so the centroid comes out right for either winding; for the
            ' unit square Sx is 3 and Xc = 3/(6*1) = 0.5. A zero area makes Xc and Yc non-finite
            ' instead of raising an error.
            Dim A As Double = runsum / 2
            Me.Xc = 1 / (6 * A) * Sx
            Me.Yc = 1 / (6 * A) * Sy
        End Sub

    End Class
    ''' <summary>
    ''' Class to hold data on a mesh segment
    ''' </summary>
    Public Class MeshSegment
        Public n1 As MeshNode
        Public n2 As MeshNode
        Public Active As Boolean = True
        Public id As Integer
        ''' <summary>
        ''' Not set by the constructor, so it stays 0 until assigned.
        ''' </summary>
        Public angle As Double
        Public Sub New(n1 As MeshNode, n2 As MeshNode)
            Me.n1 = n1
            Me.n2 = n2
        End Sub
    End Class
    ''' <summary>
    ''' a mesh triangle
    ''' </summary>
    Public Class meshTriangle
        ''' <summary>
        ''' Node references are integers, not MeshNode objects; xc and yc are stored exactly as
        ''' passed and never computed here.
        ''' </summary>
        Public node1 As Integer
        Public node2 As Integer
        Public node3 As Integer
        Public xc As Double
        Public yc As Double
        Public Sub New(node1, node2, node3, xc, yc)
            Me.node1 = node1
            Me.node2 = node2
            Me.node3 = node3
            Me.xc = xc
            Me.yc = yc
        End Sub
        Function clone()
            Return New meshTriangle(Me.node1, Me.node2, Me.node3, Me.xc, Me.yc)
        End Function
    End Class

End Namespace
