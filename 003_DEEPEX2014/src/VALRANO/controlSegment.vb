' Groups one mesh polyline segment with its lining records and a list of integer area indices, and
' handles copying, stage resizing and XML reading and writing for that group. The two geometry
' methods read only the segment's node coordinates. One shifts the nodes into a perimeter line.
' The other builds a closed band of a given thickness around the polyline by offsetting every
' vertex to both sides and joining the two sides end to end.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_Tunnels

Namespace DEEPEX2014
    Public Class controlSegment
        Public actualsegment As MeshPolySegment
        Public linings As List(Of segmentLining)
        Public AreasBelonging As List(Of Integer)

        Sub New()
            actualsegment = New MeshPolySegment
            linings = New List(Of segmentLining)
            AreasBelonging = New List(Of Integer)()

        End Sub

        ''' <summary>
        ''' The segment and each lining are copied through their own copyme, in order, so the copy's
        ''' linings match the source index for index.
        ''' </summary>
        Function copyme()
            Dim out As New controlSegment()
            out.actualsegment = actualsegment.copyme
            For i = 0 To linings.Count - 1
                out.linings.Add(linings.Item(i).copyme)
            Next
            Return out
        End Function

        ''' <summary>
        ''' The stage count is passed only to the linings; the segment itself is not resized.
        ''' </summary>
        Public Sub redimStg(ByVal nstages As Integer)
            For i = 0 To linings.Count - 1
                linings.Item(i).redimStg(nstages)
            Next
        End Sub

        ''' <summary>
        ''' Writes one element named by the caller with an ID attribute, then the segment and every
        ''' lining as children, each given the same ID.
        ''' </summary>
        Sub WriteToXML(ByRef name As String, ByRef v As Xml.XmlWriter, ByRef ID As String)
            v.WriteStartElement(name)
            v.WriteAttributeString("ID", ID)
            actualsegment.WriteToXML(v, ID)
            For i = 0 To linings.Count - 1
                linings.Item(i).WriteToXML(v, ID)
            Next
            v.WriteEndElement()
        End Sub

        Sub ReadFromXML(ByRef xl As Xml.XmlNodeList)
            Dim mystr As String
            Dim nd As Xml.XmlNode
            ' The linings are cleared so that a second read replaces them instead of appending to
            ' them. The segment is read in place, AreasBelonging is left as it is, and nodes with
            ' other names are skipped.
            linings.Clear()
            For Each nd In xl
                mystr = nd.LocalName
                Select Case mystr
                    Case "MeshPolySegment"
                        actualsegment.ReadFromXML(nd.ChildNodes)
                    Case "segmentLining"
                        Dim myconc As New segmentLining
                        myconc.ReadFromXML(nd.ChildNodes)
                        linings.Add(myconc)
                End Select
            Next


        End Sub

        ''' <summary>
        ''' Each node is shifted by the offsets; for example, node (2, 3) with Xoff 10 and Yoff 0
        ''' becomes (12, 3).
        ''' </summary>
        Function GetPerimeterLine(ByRef Xoff As Double, ByRef Yoff As Double) As MOD_Tunnels.PerimeterLine
            Dim myL As MOD_Tunnels.PerimeterLine
            myL = New MOD_Tunnels.PerimeterLine
            For i = 0 To actualsegment.n.Count - 1
                myL.pt.Add(New Dpoint With {.X = actualsegment.n.Item(i).x + Xoff, .Y = actualsegment.n.Item(i).y + Yoff})
            Next
            Return myL
        End Function

        ''' <summary>
        ''' The points are appended to xf and yf, which are not cleared first. The segment needs at
        ''' least two nodes, because the first point reads x(1).
        ''' </summary>
        Sub GetPolygon(ByRef thickness As Double, ByRef xf As List(Of Double), ByRef yf As List(Of Double), Optional ByRef offset As Double = 0)
            Dim x(0 To actualsegment.n.Count - 1) As Double
            Dim y(0 To actualsegment.n.Count - 1) As Double
            For i = 0 To actualsegment.n.Count - 1
                x(i) = actualsegment.n.Item(i).x
                y(i) = actualsegment.n.Item(i).y
            Next

            Dim xi(0 To x.GetUpperBound(0)) As Double
            Dim yi(0 To x.GetUpperBound(0)) As Double
            Dim xa(0 To x.GetUpperBound(0)) As Double
            Dim ya(0 To x.GetUpperBound(0)) As Double
            ' These arrays hold twice the node count: one side runs forwards and the other side is
            ' stored in reverse behind it.
            Dim xn(0 To (x.GetUpperBound(0) + 1) * 2 - 1) As Double
            Dim yn(0 To (x.GetUpperBound(0) + 1) * 2 - 1) As Double
            For i = 0 To x.GetUpperBound(0)
                If i = 0 Then  'this is the first point of the line
                    ' At an end point only one adjoining segment exists, so the point is placed
                    ' square to it on each offset line.
                    Dim l1 As New lineFirstdegree(x(i), x(i + 1), y(i), y(i + 1))
                    Dim lav As lineFirstdegree, las As lineFirstdegree
                    l1.getParallelLines(thickness, lav, las, offset)
                    lav.pointInLineVertical(x(i), y(i), xi(i), yi(i))
                    las.pointInLineVertical(x(i), y(i), xa(i), ya(i))
                ElseIf i = x.GetUpperBound(0) Then 'this is the last point of the line
                    Dim l1 As New lineFirstdegree(x(i - 1), x(i), y(i - 1), y(i))
                    Dim lav As lineFirstdegree, las As lineFirstdegree
                    l1.getParallelLines(thickness, lav, las, offset)
                    lav.pointInLineVertical(x(i), y(i), xi(i), yi(i))
                    las.pointInLineVertical(x(i), y(i), xa(i), ya(i))
                Else  'this is any point inside the line
                    Dim l1a As New lineFirstdegree(x(i - 1), x(i), y(i - 1), y(i))
                    Dim l1b As New lineFirstdegree(x(i), x(i + 1), y(i), y(i + 1))
                    Dim lav As lineFirstdegree, las As lineFirstdegree
                    l1a.getParallelLines(thickness, lav, las, offset)
                    Dim laval As lineFirstdegree, lasal As lineFirstdegree
                    l1b.getParallelLines(thickness, laval, lasal, offset)
                    ' Parallel segments, as on a flat roof, do not cross, so the offset point is
                    ' taken square to the first segment, as at the end points.
                    If l1a.isyy = l1b.isyy AndAlso (l1a.isyy OrElse l1a.a = l1b.a) Then
                        lav.pointInLineVertical(x(i), y(i), xi(i), yi(i))
                        las.pointInLineVertical(x(i), y(i), xa(i), ya(i))
                    Else
                        ' At an interior vertex, the corner is where the offset lines of the two
                        ' adjoining segments cross, which gives a mitred join.
                        lav.getIntersection(laval, xi(i), yi(i))
                        las.getIntersection(lasal, xa(i), ya(i))
                    End If
                End If
            Next

            For i = 0 To x.GetUpperBound(0)
                xn(i) = xi(i)
                yn(i) = yi(i)
                ' With 3 nodes there are 6 slots and the index is 5 - i, so xa(0) goes to slot 5
                ' and xa(2) to slot 3, and the outline returns along the other side to its start.
                xn(((x.GetUpperBound(0) + 1) * 2 - 1) - i) = xa(i)
                yn(((x.GetUpperBound(0) + 1) * 2 - 1) - i) = ya(i)
            Next
            For i = 0 To xn.GetUpperBound(0)
                xf.Add(xn(i))
                yf.Add(yn(i))
            Next
        End Sub

    End Class
End Namespace
