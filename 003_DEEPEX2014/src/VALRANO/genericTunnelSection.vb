' Builds and stores a two-dimensional tunnel cross-section from one outer polyline and any number
' of inner polylines drawn by the user. SubdivideAreas does the main work in order. It linearizes
' the polylines and turns their vertices into MeshNode chains that draw ids from one shared node
' registry. It inserts registry nodes wherever chains cross or touch, then splits the outer region
' into closed areas along each inner chain that meets an area at exactly two shared ids. Finally
' it cuts every chain into control segments at the flagged intersection nodes. The copy, XML,
' unit-conversion, outline and lookup methods all work on the resulting Areas and control
' segments, so they reflect geometry edits only after SubdivideAreas runs again.
Imports System.Xml.Serialization
Imports netDxf
Imports Elegant.Ui

Namespace DEEPEX2014
    Public Class genericTunnelSection
        ''' <summary>
        ''' Copied by copyfrom and copyme but neither written by WriteToXML nor read by ReadFromXML,
        ''' which leaves it unchanged.
        ''' </summary>
        Public GroupSegments As Boolean = True
        ''' <summary>
        ''' Set to True only at the end of SubdivideAreas; persisted in XML.
        ''' </summary>
        Public SectionIsGenerated As Boolean = False
        ''' <summary>
        ''' Outer boundary as entered; ExternalUserToLinear turns its points into externalPolygon.
        ''' </summary>
        Public ExPolUser As New UserPolyline
        ''' <summary>
        ''' Inner lines as entered, each linearized into one entry of internalSegments in the same
        ''' order.
        ''' </summary>
        Public IntPolUser As New List(Of UserPolyline)
        Private externalPolygon As New polygon
        Private internalSegments As New List(Of polygon)

        Public polysegmentEx As New MeshPolySegment
        ''' <summary>
        ''' Registry of every distinct point. CheckIfExistingElseNewPoint gives each new node an id
        ''' equal to its index, which is why findInterfaces and the Eliminate methods can look a
        ''' node up as nodes(id).
        ''' </summary>
        Private nodes As New List(Of MeshNode)
        ''' <summary>
        ''' Inner lines as node chains; findInterfaces inserts intersection nodes into these lists
        ''' in place.
        ''' </summary>
        Private polysegmentsIn As New List(Of MeshPolySegment)
        ''' <summary>
        ''' Closed regions produced by SubdivideAreas; an area that gets split is marked inactive
        ''' and removed before SubdivideAreas returns.
        ''' </summary>
        Public Areas As New List(Of MeshPolySegment)

        ''' <summary>
        ''' Pieces of the outer chain between intersection nodes, each carrying its linings;
        ''' subdivideSegments rebuilds this list.
        ''' </summary>
        Public ControlableSegmentsEx As New List(Of controlSegment)
        Public ControlableSegmentsIn As New List(Of controlSegment)

        ''' <summary>
        ''' Characteristic length of the section; CalculateScaleControlSegs overwrites it with the
        ''' mean of the bounding-box width and height, and UpdateUnits scales it.
        ''' </summary>
        Public Lmax As Double = 10.0

        Private soilLossAreas() As List(Of soilLossArea)

        ''' <summary>
        ''' Replaces this section's user lines, areas and control segments with copies of oldsec's.
        ''' Lmax, polysegmentEx and the private working geometry keep their current values, whereas
        ''' copyme also takes Lmax and polysegmentEx.
        ''' </summary>
        Public Sub copyfrom(ByVal oldsec As genericTunnelSection)
            SectionIsGenerated = oldsec.SectionIsGenerated
            GroupSegments = oldsec.GroupSegments
            ExPolUser = oldsec.ExPolUser.copyme
            IntPolUser.Clear()
            For j = 0 To oldsec.IntPolUser.Count - 1
                IntPolUser.Add(oldsec.IntPolUser(j).copyme)
            Next
            Areas.Clear()
            For j = 0 To oldsec.Areas.Count - 1
                Areas.Add(oldsec.Areas(j).copyme)
            Next
            ControlableSegmentsEx.Clear()
            For j = 0 To oldsec.ControlableSegmentsEx.Count - 1
                ControlableSegmentsEx.Add(oldsec.ControlableSegmentsEx(j).copyme)
            Next

            ControlableSegmentsIn.Clear()
            For j = 0 To oldsec.ControlableSegmentsIn.Count - 1
                ControlableSegmentsIn.Add(oldsec.ControlableSegmentsIn(j).copyme)
            Next
        End Sub

        ''' <summary>
        ''' Returns a new section built from copies of each public item. The private working
        ''' geometry (linear polygons, node registry, inner chains) is not carried over and starts
        ''' empty in the copy.
        ''' </summary>
        Public Function copyme()
            Dim gts As New genericTunnelSection
            gts.SectionIsGenerated = SectionIsGenerated
            gts.GroupSegments = GroupSegments
            gts.Lmax = Lmax

            gts.ExPolUser = ExPolUser.copyme
            For j = 0 To IntPolUser.Count - 1
                gts.IntPolUser.Add(IntPolUser(j).copyme)
            Next
            gts.polysegmentEx = polysegmentEx.copyme
            For j = 0 To Areas.Count - 1
                gts.Areas.Add(Areas(j).copyme)
            Next

            For j = 0 To ControlableSegmentsEx.Count - 1
                gts.ControlableSegmentsEx.Add(ControlableSegmentsEx(j).copyme)
            Next

            For j = 0 To ControlableSegmentsIn.Count - 1
                gts.ControlableSegmentsIn.Add(ControlableSegmentsIn(j).copyme)
            Next

            Return gts
        End Function
        ''' <summary>
        ''' Finds the bounding box of all control-segment nodes, outer and inner, and returns its
        ''' centre and the scale that fits it into 90% of the given Width and height. For x from 0
        ''' to 20 and y from 0 to 10 with Width 400 and height 300, scale is min(360/20, 270/10) =
        ''' 18 and the centre is (10, 5).
        ''' </summary>
        Public Sub CalculateScaleControlSegs(ByRef xc As Double, ByRef yc As Double, ByRef scale As Double, ByRef Width As Double, ByRef height As Double)
            ' Sentinels of plus and minus one million; the box is meaningful only when at least
            ' one node exists and every coordinate lies inside that range.
            Dim xmin As Double = 1000000.0, xmax As Double = -1000000.0, ymin As Double = 1000000.0, ymax As Double = -1000000.0
            For j = 0 To ControlableSegmentsEx.Count - 1
                For k = 0 To ControlableSegmentsEx(j).actualsegment.n.Count - 1
                    xmin = Math.Min(xmin, ControlableSegmentsEx(j).actualsegment.n(k).x)
                    xmax = Math.Max(xmax, ControlableSegmentsEx(j).actualsegment.n(k).x)
                    ymin = Math.Min(ymin, ControlableSegmentsEx(j).actualsegment.n(k).y)
                    ymax = Math.Max(ymax, ControlableSegmentsEx(j).actualsegment.n(k).y)
                Next
            Next
            For j = 0 To ControlableSegmentsIn.Count - 1
                For k = 0 To ControlableSegmentsIn(j).actualsegment.n.Count - 1
                    xmin = Math.Min(xmin, ControlableSegmentsIn(j).actualsegment.n(k).x)
                    xmax = Math.Max(xmax, ControlableSegmentsIn(j).actualsegment.n(k).x)
                    ymin = Math.Min(ymin, ControlableSegmentsIn(j).actualsegment.n(k).y)
                    ymax = Math.Max(ymax, ControlableSegmentsIn(j).actualsegment.n(k).y)
                Next
            Next
            xc = (xmin + xmax) / 2.0
            yc = (ymin + ymax) / 2.0
            scale = Math.Min(0.9 * Width / (xmax - xmin), 0.9 * height / (ymax - ymin))
            ' Lmax is overwritten as a side effect; with the example above it becomes (20 + 10) /
            ' 2 = 15.
            Lmax = ((xmax - xmin) + (ymax - ymin)) / 2
        End Sub
        ''' <summary>
        ''' Writes one genericTunnelSection element tagged with ID. The child element names here
        ''' must match the cases in ReadFromXML. Booleans and doubles are converted to text
        ''' implicitly.
        ''' </summary>
        Public Sub WriteToXML(ByRef v As Xml.XmlWriter, ByRef ID As String)

            v.WriteStartElement("genericTunnelSection")
            v.WriteAttributeString("ID", ID)
            v.WriteElementString("SectionIsGenerated", SectionIsGenerated)
            v.WriteElementString("Lmax", Lmax)
            ExPolUser.WriteToXMLex(v, ID)
            For j = 0 To IntPolUser.Count - 1
                IntPolUser(j).WriteToXML(v, ID)
            Next
            ' The outer chain is passed the name ExArea, which ReadFromXML maps back to
            ' polysegmentEx rather than to Areas.
            polysegmentEx.WriteToXML("ExArea", v, ID)

            For j = 0 To Areas.Count - 1
                Areas(j).WriteToXML(v, ID)
            Next

            For j = 0 To ControlableSegmentsEx.Count - 1
                ControlableSegmentsEx(j).WriteToXML("ControlableSegmentEx", v, ID)
            Next

            For j = 0 To ControlableSegmentsIn.Count - 1
                ControlableSegmentsIn(j).WriteToXML("ControlableSegmentIn", v, ID)
            Next
            v.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Reads the child nodes of a genericTunnelSection element and dispatches on each element
        ''' name; names with no case are ignored.
        ''' </summary>
        Public Sub ReadFromXML(ByRef xl As Xml.XmlNodeList)
            ' Only the inner polylines and the areas are cleared first. The control segment lists
            ' keep their contents, so segments read here are appended to any already present.
            IntPolUser.Clear()
            Areas.Clear()
            For Each xn As Xml.XmlNode In xl
                Select Case xn.LocalName
                    Case "SectionIsGenerated"
                        ' CBool and CDbl parse with the current culture, matching the implicit
                        ' text conversion in WriteToXML.
                        SectionIsGenerated = CBool(xn.InnerText)
                    Case "Lmax"
                        Lmax = CDbl(xn.InnerText)
                    Case "UserPolylineEx"
                        ExPolUser.ReadFromXML(xn.ChildNodes)
                    Case "UserPolyline"
                        Dim polylineuser As New UserPolyline
                        polylineuser.ReadFromXML(xn.ChildNodes)
                        IntPolUser.Add(polylineuser)
                    Case "ExArea"
                        Dim pseg As New MeshPolySegment
                        pseg.ReadFromXML(xn.ChildNodes)
                        polysegmentEx = pseg
                    Case "MeshPolySegment"
                        Dim pseg As New MeshPolySegment
                        pseg.ReadFromXML(xn.ChildNodes)
                        Areas.Add(pseg)
                    Case "ControlableSegmentEx"
                        Dim controlSegGeotec As New controlSegment
                        controlSegGeotec.ReadFromXML(xn.ChildNodes)
                        ControlableSegmentsEx.Add(controlSegGeotec)
                    Case "ControlableSegmentIn"
                        Dim controlSegGeotec As New controlSegment
                        controlSegGeotec.ReadFromXML(xn.ChildNodes)
                        ControlableSegmentsIn.Add(controlSegGeotec)
                End Select
            Next
        End Sub
        Public Sub ExternalUserToLinear() 'this transforms the external UserPolyline to a simple polygon type
            Dim xlist As New List(Of Double), ylist As New List(Of Double)
            For j = 0 To ExPolUser.pointlist.Count - 1
                ' The first point is taken as is. Each later point appends to the lists through
                ' addxy, which receives the previous point's coordinates.
                If j = 0 Then
                    xlist.Add(ExPolUser.pointlist(j).x)
                    ylist.Add(ExPolUser.pointlist(j).y)
                Else
                    ExPolUser.pointlist(j).addxy(xlist, ylist, ExPolUser.pointlist(j - 1).x, ExPolUser.pointlist(j - 1).y)
                End If
            Next
            ' externalPolygon is replaced wholesale, so repeated calls do not accumulate points.
            externalPolygon = New polygon(xlist, ylist)
        End Sub
        Public Sub InternalUserToLinear() 'this transforms the internal UserPolylines to simple polygon types
            ' Cleared first so each call rebuilds exactly one polygon per inner polyline, in
            ' IntPolUser order.
            internalSegments.Clear()
            For j = 0 To IntPolUser.Count - 1
                Dim xlist As New List(Of Double), ylist As New List(Of Double)
                For k = 0 To IntPolUser(j).pointlist.Count - 1
                    If k = 0 Then
                        xlist.Add(IntPolUser(j).pointlist(k).x)
                        ylist.Add(IntPolUser(j).pointlist(k).y)
                    Else
                        IntPolUser(j).pointlist(k).addxy(xlist, ylist, IntPolUser(j).pointlist(k - 1).x, IntPolUser(j).pointlist(k - 1).y)
                    End If
                Next
                internalSegments.Add(New polygon(xlist, ylist))
            Next
        End Sub

        ''' <summary>
        ''' Passes the same stage count to every area and to every outer and inner control segment.
        ''' </summary>
        Public Sub redimStg(ByVal Nstages)
            For j = 0 To Areas.Count - 1
                Areas(j).redimStg(Nstages)
            Next
            For k = 0 To ControlableSegmentsEx.Count - 1
                ControlableSegmentsEx(k).redimStg(Nstages)
            Next
            For k = 0 To ControlableSegmentsIn.Count - 1
                ControlableSegmentsIn(k).redimStg(Nstages)
            Next
        End Sub

        ''' <summary>
        ''' Cuts the outer chain and each inner chain into control segments at nodes flagged
        ''' IntersectNode. A flagged node ends one piece and also starts the next. For a chain A,
        ''' B*, C, D*, E with B and D flagged, the pieces are [A,B], [B,C,D] and [D,E].
        ''' </summary>
        Public Sub subdivideSegments()
            ControlableSegmentsEx.Clear()
            Dim ctrlseg As New controlSegment
            For j = 0 To polysegmentEx.n.Count - 1
                ctrlseg.actualsegment.n.Add(polysegmentEx.n(j))
                ' The count check keeps a flagged first node from closing a one-node piece.
                If polysegmentEx.n(j).IntersectNode And ctrlseg.actualsegment.n.Count > 1 Then
                    ' A copy is stored because ctrlseg is reused as the accumulator for the next
                    ' piece.
                    ControlableSegmentsEx.Add(ctrlseg.copyme)
                    ctrlseg.actualsegment = New MeshPolySegment
                    ctrlseg.actualsegment.n.Add(polysegmentEx.n(j))
                End If
            Next
            ' The remainder after the last flagged node is kept only if it forms at least one
            ' edge.
            If ctrlseg.actualsegment.n.Count > 1 Then
                ControlableSegmentsEx.Add(ctrlseg.copyme)
            End If

            ControlableSegmentsIn.Clear()
            For k = 0 To polysegmentsIn.Count - 1
                ' Each inner chain starts with a fresh accumulator, so no piece spans two chains.
                ctrlseg = New controlSegment
                For j = 0 To polysegmentsIn(k).n.Count - 1
                    ctrlseg.actualsegment.n.Add(polysegmentsIn(k).n(j))
                    If polysegmentsIn(k).n(j).IntersectNode And ctrlseg.actualsegment.n.Count > 1 Then
                        ControlableSegmentsIn.Add(ctrlseg.copyme)
                        ctrlseg.actualsegment = New MeshPolySegment
                        ctrlseg.actualsegment.n.Add(polysegmentsIn(k).n(j))
                    End If
                Next
                If ctrlseg.actualsegment.n.Count > 1 Then
                    ControlableSegmentsIn.Add(ctrlseg.copyme)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Runs the first half of SubdivideAreas. It linearizes the user lines and rebuilds the
        ''' registry and chains, without computing intersections, areas or control segments.
        ''' </summary>
        Public Sub CreateExternalInternalPolys()
            ExternalUserToLinear()
            InternalUserToLinear()
            ' The registry must be emptied before the chains are rebuilt, because node ids are
            ' taken from its count.
            nodes.Clear()
            polysegmentsIn.Clear()
            createExternalPolySegment()
            createInternalPolySegments()

        End Sub
        ''' <summary>
        ''' Full regeneration, and the order matters. Chains must exist before intersections can be
        ''' inserted into them. Areas can be split by id matching only after intersection nodes are
        ''' present in both the outer and the inner chains.
        ''' </summary>
        Public Sub SubdivideAreas()
            ExternalUserToLinear() 'this transforms the external UserPolyline to a simple polygon type
            InternalUserToLinear() 'this transforms the internal UserPolylines to simple polygon types
            nodes.Clear() 'reinitialize node list
            polysegmentsIn.Clear() 'reinitialize polysegments
            createExternalPolySegment() 'creates the external polysegment and the respective list of nodes
            createInternalPolySegments() ' the internal polysegments and adds new nodes to the node list
            calculateInterfacePoints() 'this creates the intersection points between the External and all internal segments
            Areas.Clear()
            ' The whole outer chain is the single starting area.
            Areas.Add(polysegmentEx.copyme)
            For j = 0 To polysegmentsIn.Count - 1 'for every Internal UserPolyline do Id based clipping
                'find intersection points
                Dim newareas As New List(Of MeshPolySegment)
                For k = 0 To Areas.Count - 1
                    If Areas(k).Active = True Then
                        Dim intersections As New List(Of MeshNode)
                        For jj = 0 To Areas(k).n.Count - 1
                            For z = 0 To polysegmentsIn(j).n.Count - 1
                                ' Matching is by registry id, so a point counts only if both
                                ' chains hold the same registry node there.
                                If polysegmentsIn(j).n(z).id = Areas(k).n(jj).id Then intersections.Add(polysegmentsIn(j).n(z))
                            Next
                        Next
                        ' An area is split only when the inner chain meets it at exactly two
                        ' nodes; any other count leaves it active and unchanged.
                        If intersections.Count = 2 Then
                            DivideAreaWithSegment(Areas(k), polysegmentsIn(j), intersections, newareas)
                            Areas(k).Active = False
                        End If
                    End If
                Next
                For k = 0 To newareas.Count - 1
                    Areas.Add(newareas(k))
                Next
            Next
            ' Control segments are rebuilt from the chains, which now include every intersection
            ' node.
            subdivideSegments()
            ' Inactive areas are removed in place. The index advances only when nothing was
            ' removed, so the element that slides into the freed slot is still checked.
            Dim k2 As Integer = 0
            Do While Not k2 > Areas.Count - 1
                If Areas(k2).Active = False Then
                    Areas.RemoveAt(k2)
                Else
                    k2 += 1
                End If
            Loop
            SectionIsGenerated = True
        End Sub

        '_______________________________________________________________________________________________________
        ' clip the oldarea
        ' according to 
        ' Label: getinterface select the intersection and the whole polysegment for computing the area/s in between
        Public Sub DivideAreaWithSegment(ByRef oldarea As MeshPolySegment, ByRef segment As MeshPolySegment, ByVal intersections As List(Of MeshNode), ByRef newareas As List(Of MeshPolySegment))
            ' Splits oldarea into two rings along the part of segment between the two intersection
            ' nodes and appends both to newareas; oldarea itself is not modified here. newarea
            ' follows the old ring up to intersections(0), runs along the cut to intersections(1)
            ' and finishes the rest of the old ring. newarea2 starts at intersections(1), runs the
            ' cut back to intersections(0), follows the old nodes between the two and closes at
            ' intersections(1).
            Dim newarea As New MeshPolySegment, newarea2 As New MeshPolySegment, segnodes As New List(Of MeshNode), dflag As Boolean = False
            Dim li1 As Integer, li2 As Integer, stage As Integer
            ' li1 and li2 are the positions of the two intersection nodes along the inner chain;
            ' intersections(0) is whichever one appears first in the area's node order.
            For j = 0 To segment.n.Count - 1
                If segment.n(j).id = intersections(0).id Then li1 = j
                If segment.n(j).id = intersections(1).id Then li2 = j
            Next
            ' If the chain reaches intersections(1) first, it is read backwards and the indices
            ' are mirrored, so li1 < li2 still holds and segnodes(li1) is still intersections(0).
            ' With 5 nodes, li1 = 3 and li2 = 1 become 1 and 3.
            If li2 < li1 Then 'the problem with reversed enumeration
                dflag = True
                li1 = segment.n.Count - 1 - li1 'needed for reversed arrangements
                li2 = segment.n.Count - 1 - li2 'needed for reversed arrangements
            End If

            For j = 0 To segment.n.Count - 1
                If dflag Then
                    segnodes.Add(segment.n(segment.n.Count - 1 - j))
                Else
                    segnodes.Add(segment.n(j))
                End If
            Next

            ' Stage 1 copies old nodes before the first intersection into newarea. Stage 2
            ' collects the old nodes between the intersections for newarea2. Stage 3 copies the
            ' rest into newarea.
            stage = 1
            For j = 0 To oldarea.n.Count - 1
                If stage = 1 Then
                    If oldarea.n(j).id = intersections(0).id Then
                        ' Both pieces receive the cut: newarea forwards from li1 to li2, newarea2
                        ' backwards from li2 to li1.
                        For k = li1 To li2
                            newarea.n.Add(segnodes(k))
                            newarea2.n.Add(segnodes(li2 - (k - li1)))
                        Next
                        stage = 2
                    Else
                        newarea.n.Add(oldarea.n(j))
                    End If
                ElseIf stage = 2 Then
                    If oldarea.n(j).id = intersections(1).id Then
                        ' segnodes(li2) closes newarea2. The matching old node is copied to
                        ' neither piece, because newarea already ends with that id.
                        newarea2.n.Add(segnodes(li2))
                        stage = 3
                    Else
                        newarea2.n.Add(oldarea.n(j))
                    End If
                ElseIf stage = 3 Then
                    newarea.n.Add(oldarea.n(j))
                End If
            Next
            newareas.Add(newarea)
            newareas.Add(newarea2)
        End Sub

        ''' <summary>
        ''' Inserts intersection nodes first between the outer chain and each inner chain, then
        ''' between every pair of inner chains with j &lt; k, so each pair is tested once.
        ''' </summary>
        Public Sub calculateInterfacePoints()
            For j = 0 To polysegmentsIn.Count - 1 'for every Internal UserPolyline do intersection with external
                findInterfaces(polysegmentEx, polysegmentsIn(j))
            Next
            For j = 0 To polysegmentsIn.Count - 1
                For k = j + 1 To polysegmentsIn.Count - 1
                    findInterfaces(polysegmentsIn(j), polysegmentsIn(k))
                Next
            Next
        End Sub

        Public Sub sortinternalsegments()
        End Sub

        ''' <summary>
        ''' Builds the outer chain from externalPolygon. Each vertex gets the registry id of an
        ''' existing node at the same rounded coordinates, or of a newly registered one. The chain
        ''' holds new MeshNode instances carrying those ids and coordinates.
        ''' </summary>
        Public Sub createExternalPolySegment()
            Dim templi As New List(Of MeshNode)
            For j = 0 To externalPolygon.x.Count - 1
                Dim templx As Double = externalPolygon.x(j)
                Dim temply As Double = externalPolygon.y(j)
                templi.Add(New MeshNode(CheckIfExistingElseNewPoint(templx, temply, True), templx, temply, 0))
            Next
            polysegmentEx = New MeshPolySegment(templi)
        End Sub

        ''' <summary>
        ''' Does the same for each inner polygon. Because all chains share one registry, a vertex
        ''' that coincides with an outer or earlier inner vertex receives that vertex's id.
        ''' polysegmentsIn is not cleared here; both callers clear it first.
        ''' </summary>
        Public Sub createInternalPolySegments()
            For k = 0 To internalSegments.Count - 1
                Dim templi As New List(Of MeshNode)
                For j = 0 To internalSegments(k).x.Count - 1
                    Dim templx As Double = internalSegments(k).x(j)
                    Dim temply As Double = internalSegments(k).y(j)
                    templi.Add(New MeshNode(CheckIfExistingElseNewPoint(templx, temply, True), templx, temply, 0))
                Next
                polysegmentsIn.Add(New MeshPolySegment(templi))
            Next
        End Sub
        ''' <summary>
        ''' Appends the nodes of area areaId, shifted by (xo, yo), to xl and yl; the area's last
        ''' node is not emitted.
        ''' </summary>
        Public Sub getAreaIds(ByVal areaId As Integer, ByRef xo As Double, ByRef yo As Double, ByRef xl As List(Of Double), ByRef yl As List(Of Double))
            For j = 0 To Areas(areaId).n.Count - 2
                xl.Add(xo + Areas(areaId).n(j).x)
                yl.Add(yo + Areas(areaId).n(j).y)
            Next
        End Sub

        ''' <summary>
        ''' Gets the outline of one lining of an outer control segment, shifted by (xo, yo). The
        ''' lining is offset by the summed thickness of the linings before it. With thicknesses 0.3
        ''' and 0.2 ahead of lining 2, offset is 0.5, and half of lining 2's own thickness is passed
        ''' as the first argument.
        ''' </summary>
        Public Sub getexSegmentIds(ByVal segId As Integer, ByVal liningid As Integer, ByRef xo As Double, ByRef yo As Double, ByRef xl As List(Of Double), ByRef yl As List(Of Double))
            Dim offset As Double = 0.0
            For k = 1 To liningid
                offset += ControlableSegmentsEx(segId).linings(k - 1).thickness
            Next
            ControlableSegmentsEx(segId).GetPolygon(ControlableSegmentsEx(segId).linings(liningid).thickness / 2, xl, yl, offset)
            ' The shift applies to every entry of xl and yl, including any already in the lists
            ' before GetPolygon.
            For j = 0 To xl.Count - 1
                xl(j) = xl(j) + xo
                yl(j) = yl(j) + yo
            Next


        End Sub

        ''' <summary>
        ''' Both centerline getters delegate to the chosen control segment's GetPerimeterLine with
        ''' the reference point.
        ''' </summary>
        Public Function GetCenterlineExternal(ByRef segID As Integer, ByRef Xref As Double, ByRef Yref As Double) As PerimeterLine
            Return ControlableSegmentsEx(segID).GetPerimeterLine(Xref, Yref)
        End Function
        Public Function GetCenterlineInternal(ByRef segID As Integer, ByRef Xref As Double, ByRef Yref As Double) As PerimeterLine
            Return ControlableSegmentsIn(segID).GetPerimeterLine(Xref, Yref)
        End Function

        ''' <summary>
        ''' Same as getexSegmentIds but for inner control segments, with no offset from preceding
        ''' linings.
        ''' </summary>
        Public Sub getinSegmentIds(ByVal segId As Integer, ByVal liningid As Integer, ByRef xo As Double, ByRef yo As Double, ByRef xl As List(Of Double), ByRef yl As List(Of Double))
            ControlableSegmentsIn(segId).GetPolygon(ControlableSegmentsIn(segId).linings(liningid).thickness / 2, xl, yl, 0.0)
            For j = 0 To xl.Count - 1
                xl(j) = xl(j) + xo
                yl(j) = yl(j) + yo
            Next
        End Sub

        ''' <summary>
        ''' Multiplies every stored length by convL: user lines, Lmax, linear polygons, chains, the
        ''' registry, areas and the node geometry of each control segment. Other control-segment
        ''' data is not scaled here. For convL = 0.001, an Lmax of 15000 becomes 15.
        ''' </summary>
        Public Sub UpdateUnits(ByRef convL As Double)
            ExPolUser.updateUnits(convL)
            For j = 0 To IntPolUser.Count - 1
                IntPolUser(j).updateUnits(convL)
            Next
            Lmax *= convL
            externalPolygon.updateUnits(convL)
            For j = 0 To internalSegments.Count - 1
                internalSegments(j).updateUnits(convL)
            Next
            polysegmentEx.updateUnits(convL)
            For j = 0 To polysegmentsIn.Count - 1
                polysegmentsIn(j).updateUnits(convL)
            Next
            For j = 0 To nodes.Count - 1
                nodes(j).x *= convL
                nodes(j).y *= convL
            Next
            For j = 0 To Areas.Count - 1
                Areas(j).updateUnits(convL)
            Next

            For j = 0 To ControlableSegmentsEx.Count - 1
                ControlableSegmentsEx(j).actualsegment.updateUnits(convL)
            Next

            For j = 0 To ControlableSegmentsIn.Count - 1
                ControlableSegmentsIn(j).actualsegment.updateUnits(convL)
            Next

        End Sub

        ''' <summary>
        ''' Lists the crossing and touching points between two chains without modifying either. Each
        ''' point is returned as a new node with id 0 rather than a registry node. Edge pairs
        ''' already joined by the same two ids, in either direction, are skipped.
        ''' </summary>
        Public Function getInterfaces(ByVal p1 As MeshPolySegment, ByVal p2 As MeshPolySegment)
            Dim pnodes As New List(Of MeshNode)
            Dim j As Integer
            While j < p1.n.Count - 1
                For k = 0 To p2.n.Count - 2
                    If p1.n(j).id = p2.n(k).id And p1.n(j + 1).id = p2.n(k + 1).id Then
                    ElseIf p1.n(j).id = p2.n(k + 1).id And p1.n(j + 1).id = p2.n(k).id Then
                    Else
                        Dim q = SegmentsIntersecting(New MeshSegment(p1.n(j), p1.n(j + 1)), New MeshSegment(p2.n(k), p2.n(k + 1)))
                        If q(0) = 0 Then
                        ElseIf q(0) = 1 Then
                        ElseIf q(0) = 2 Then
                            ' For an endpoint touch, q(1) = 1 means the touching endpoint belongs
                            ' to the second chain's edge and 2 means the first's; q(2) picks its
                            ' start or end.
                            If q(1) = 1 And q(2) = 1 Then
                                pnodes.Add(New MeshNode(0, p2.n(k).x, p2.n(k).y, 0))
                            ElseIf q(1) = 1 And q(2) = 2 Then
                                pnodes.Add(New MeshNode(0, p2.n(k + 1).x, p2.n(k + 1).y, 0))
                            ElseIf q(1) = 2 And q(2) = 1 Then
                                pnodes.Add(New MeshNode(0, p1.n(j).x, p1.n(j).y, 0))
                            ElseIf q(1) = 2 And q(2) = 2 Then
                                pnodes.Add(New MeshNode(0, p1.n(j + 1).x, p1.n(j + 1).y, 0))
                            End If
                        ElseIf q(0) = 3 Then
                            pnodes.Add(New MeshNode(0, q(1), q(2), 0))
                        ElseIf q(0) = 4 Then
                        End If
                    End If
                Next
                j += 1
            End While
            Return pnodes
        End Function

        ''' <summary>
        ''' Performs the same scan as getInterfaces, but writes each intersection into both chains
        ''' and the registry. The While loops re-read the counts, so an inserted node extends a
        ''' chain at once. The shortened edges on either side of that node are tested by the
        ''' following iterations.
        ''' </summary>
        Public Sub findInterfaces(ByVal p1 As MeshPolySegment, ByVal p2 As MeshPolySegment)
            Dim j As Integer
            While j < p1.n.Count - 1
                Dim k As Integer = 0
                While k < p2.n.Count - 1
                    ' Edges that already share both end ids, in either direction, are the same
                    ' edge and need no work.
                    If p1.n(j).id = p2.n(k).id And p1.n(j + 1).id = p2.n(k + 1).id Then
                    ElseIf p1.n(j).id = p2.n(k + 1).id And p1.n(j + 1).id = p2.n(k).id Then
                    Else
                        Dim q = SegmentsIntersecting(New MeshSegment(p1.n(j), p1.n(j + 1)), New MeshSegment(p2.n(k), p2.n(k + 1)))
                        If q(0) = 0 Then
                        ElseIf q(0) = 1 Then 'collision (EliminateCollinearSegments)
                            EliminateCollinearSegments(q, j, k)
                        ElseIf q(0) = 2 Then 'collision endpoint
                            EliminateEndpoints(q, j, k, p1, p2)
                        ElseIf q(0) = 3 Then 'collision intersection
                            EliminateIntersection(q(1), q(2), j, k, p1, p2)
                        ElseIf q(0) = 4 Then ' Segments Equal
                            ' When the edges meet only at their ends, each shared id is flagged as
                            ' an intersection in the registry and in both chains.
                            If p1.n(j).id = p2.n(k).id Then
                                nodes(p1.n(j).id).IntersectNode = True
                                p1.n(j).IntersectNode = True
                                p2.n(k).IntersectNode = True
                            End If
                            If p1.n(j).id = p2.n(k + 1).id Then
                                nodes(p1.n(j).id).IntersectNode = True
                                p1.n(j).IntersectNode = True
                                p2.n(k + 1).IntersectNode = True
                            End If
                            If p1.n(j + 1).id = p2.n(k).id Then
                                nodes(p1.n(j + 1).id).IntersectNode = True
                                p1.n(j + 1).IntersectNode = True
                                p2.n(k).IntersectNode = True
                            End If
                            If p1.n(j + 1).id = p2.n(k + 1).id Then
                                nodes(p1.n(j + 1).id).IntersectNode = True
                                p1.n(j + 1).IntersectNode = True
                                p2.n(k + 1).IntersectNode = True
                            End If
                        End If

                    End If
                    k += 1
                End While
                j += 1
            End While

        End Sub

        Public Sub EliminateCollinearSegments(ByVal intersec, ByVal i, ByVal z)
        End Sub

        ''' <summary>
        ''' Handles an endpoint of one edge lying inside the other edge. That endpoint's registry
        ''' node is inserted into the other chain right after index i (into p1) or z (into p2) and
        ''' flagged. intersec(1) = 1 sends p2's endpoint (z or z+1, chosen by intersec(2)) into p1;
        ''' intersec(1) = 2 sends p1's endpoint (i or i+1) into p2. Edges (0,0)-(2,0) and
        ''' (1,0)-(1,1) give {2,1,1}, so (1,0) is inserted into p1.
        ''' </summary>
        Public Sub EliminateEndpoints(ByVal intersec As Object, ByVal i As Integer, ByVal z As Integer, ByRef p1 As MeshPolySegment, ByRef p2 As MeshPolySegment)
            If intersec(1) = 1 And intersec(2) = 1 Then
                Dim temp As Double = CheckIfExistingElseNewPoint(p2.n(z).x, p2.n(z).y, 0)
                p1.n.Insert(i + 1, nodes(temp))
                nodes(temp).IntersectNode = True
            ElseIf intersec(1) = 1 And intersec(2) = 2 Then
                Dim temp As Double = CheckIfExistingElseNewPoint(p2.n(z + 1).x, p2.n(z + 1).y, 0)
                p1.n.Insert(i + 1, nodes(temp))
                nodes(temp).IntersectNode = True
            ElseIf intersec(1) = 2 And intersec(2) = 1 Then
                Dim temp As Double = CheckIfExistingElseNewPoint(p1.n(i).x, p1.n(i).y, 0)
                p2.n.Insert(z + 1, nodes(temp))
                nodes(temp).IntersectNode = True
            ElseIf intersec(1) = 2 And intersec(2) = 2 Then
                Dim temp As Double = CheckIfExistingElseNewPoint(p1.n(i + 1).x, p1.n(i + 1).y, 0)
                p2.n.Insert(z + 1, nodes(temp))
                nodes(temp).IntersectNode = True
            End If
        End Sub

        ''' <summary>
        ''' A proper crossing gets one registry node, inserted after i in p1 and after z in p2. Both
        ''' chains then share its id for the id matching in SubdivideAreas.
        ''' </summary>
        Public Sub EliminateIntersection(ByVal x As Double, ByVal y As Double, ByVal i As Integer, ByVal z As Integer, ByRef p1 As MeshPolySegment, ByRef p2 As MeshPolySegment)
            Dim temp As Double = CheckIfExistingElseNewPoint(x, y, 0)
            nodes(temp).IntersectNode = True
            p1.n.Insert(i + 1, nodes(temp))
            p2.n.Insert(z + 1, nodes(temp))
        End Sub

        ''' <summary>
        ''' Returns the id of the first registry node whose coordinates match x and y after rounding
        ''' to 6 decimals. If none matches, it registers a new node whose id equals the current
        ''' count and returns that id.
        ''' </summary>
        Public Function CheckIfExistingElseNewPoint(ByVal x, ByVal y, Optional ByVal correctMeshD = True)
            For j = 0 To nodes.Count - 1
                If Math.Round(nodes(j).x, 6) = Math.Round(x, 6) And Math.Round(nodes(j).y, 6) = Math.Round(y, 6) Then Return nodes(j).id
            Next
            nodes.Add(New MeshNode(nodes.Count, x, y, 0))
            Return nodes(nodes.Count - 1).id

        End Function

        ''' <summary>
        ''' Classifies how two edges meet. u and v are the edge directions, and w runs from the
        ''' first edge's start to the second's. With D = u×v, s = (w×v)/D is the position along the
        ''' first edge and t = (w×u)/D the position along the second, each 0 at the start and 1 at
        ''' the end.
        ''' </summary>
        Public Function SegmentsIntersecting(ByVal seg1 As MeshSegment, ByVal seg2 As MeshSegment)
            Dim SMALL_NUM As Double = 0.0000001
            Dim S1P1 As MeshNode = seg1.n1
            Dim S1P2 As MeshNode = seg1.n2
            Dim S2P1 As MeshNode = seg2.n1
            Dim S2P2 As MeshNode = seg2.n2

            Dim u As New MeshNode(0, S1P2.x - S1P1.x, S1P2.y - S1P1.y, 0)
            Dim v As New MeshNode(0, S2P2.x - S2P1.x, S2P2.y - S2P1.y, 0)
            Dim w As New MeshNode(0, S2P1.x - S1P1.x, S2P1.y - S1P1.y, 0)
            Dim D As Double = cross2D(u, v)
            Dim sI As Double = cross2D(w, u)
            Dim tI As Double = cross2D(w, v)


            'COMPARE SEGMENTS
            If S1P1.x = S2P2.x And S1P1.y = S2P2.y And S1P2.x = S2P1.x And S1P2.y = S2P1.y Then
                ' Edges with the same end coordinates in reversed order also count as no contact.
                Return {0}
            ElseIf S1P1.x = S2P1.x And S1P1.y = S2P1.y And S1P2.x = S2P2.x And S1P2.y = S2P2.y Then 'IDENTICAL
                Return {0}
            End If

            'Return with {0-No intersection,1-Collision collinearity only,2-Collision endpoint, 3-collision intersection, 4 segments are equal}

            'if d equals zero then the segments are parallel (no intersection)
            If Math.Abs(D) <= SMALL_NUM And Math.Abs(sI) <= SMALL_NUM Then
                ' For collinear edges, overlap is reported when the second edge's start projects
                ' within the first edge or the first edge's start projects within the second.
                If 0 <= dotProduct(w, u) And dotProduct(w, u) <= dotProduct(u, u) Or 0 <= -dotProduct(w, v) And -dotProduct(w, v) <= dotProduct(v, v) Then
                    Return {1} 'collinearity only
                Else
                    Return {0}
                End If
            ElseIf Math.Abs(D) <= SMALL_NUM And sI <> 0 Then
                ' Parallel but not collinear means no contact. Past this point |D| exceeds
                ' SMALL_NUM, so D is never zero in the divisions below.
                Return {0}
            End If

            ' Rounding to 8 decimals lets nearly exact end contacts compare equal to 0 or 1.
            Dim s As Double = Math.Round(tI / D, 8)
            Dim t As Double = Math.Round(sI / D, 8)

            ' Both parameters at an end means the edges meet end to end; this is checked before
            ' the one-sided cases.
            If (s = 1 Or s = 0) And (t = 1 Or t = 0) Then
                Return {4} ' segments are equal
            ElseIf s = 1 And (t > 0 And t < 1) Then
                Return {2, 2, 2}
            ElseIf s = 0 And (t > 0 And t < 1) Then
                Return {2, 2, 1}
            ElseIf t = 1 And (s > 0 And s < 1) Then
                Return {2, 1, 2}
            ElseIf t = 0 And (s > 0 And s < 1) Then
                Return {2, 1, 1}
            ElseIf D <> 0 And (s >= 0 And s <= 1) And (t >= 0 And t <= 1) Then
                ' Worked crossing: (0,0)-(2,0) against (1,-1)-(1,1) gives D = 4, s = t = 0.5 and
                ' the point (1, 0).
                Dim x As Double = Math.Round(S1P1.x + s * u.x, 7)
                Dim y As Double = Math.Round(S1P1.y + s * u.y, 7)
                ' For an axis-parallel edge the coordinate is copied from the edge itself, so a
                ' crossing on a horizontal or vertical line lands exactly on it and matches
                ' existing registry coordinates.
                If S1P1.x = S1P2.x Then
                    x = S1P1.x
                End If
                If S1P1.y = S1P2.y Then
                    y = S1P1.y
                End If
                If S2P1.x = S2P2.x Then
                    x = S2P1.x
                End If
                If S2P1.y = S2P2.y Then
                    y = S2P1.y
                End If

                Return {3, x, y}
            Else
                Return {0}
            End If
        End Function

        ''' <summary>
        ''' Late-bound, so it works on any object with x and y; here it receives MeshNode vectors.
        ''' </summary>
        Public Function dotProduct(ByVal u, ByVal v)
            Return (u.x * v.x) + (u.y * v.y)
        End Function

        ''' <summary>
        ''' Returns the z component of the 3D cross product; zero means parallel, and the sign tells
        ''' which side of u the vector v lies on.
        ''' </summary>
        Public Function cross2D(ByVal u, ByVal v)
            Return (u.x * v.y) - (u.y * v.x)
        End Function
        ''' <summary>
        ''' Resolves a flat index over the model. Indices 0 to Areas.Count-1 are areas, then come
        ''' each lining of each outer control segment in order, then each lining of each inner one.
        ''' With 3 areas, outer segments holding 2 and 1 linings and an inner segment with 2, ids
        ''' 3-5 are outer linings and 6-7 inner ones. SectionId comes from the lining found, else
        ''' -1. numberofSegmentPoints returns the segment's node list instead of the lining.
        ''' </summary>
        Public Function ModelToGenericObject(ByRef id As Integer, Optional ByRef SectionId As Integer = 0, Optional numberofSegmentPoints As Boolean = False)
            SectionId = -1
            If id <= Areas.Count - 1 Then Return Areas(id)
            Dim ic = 0
            For j = 0 To ControlableSegmentsEx.Count - 1
                For jj = 0 To ControlableSegmentsEx(j).linings.Count - 1
                    If id - Areas.Count = ic Then
                        SectionId = ControlableSegmentsEx(j).linings(jj).SectionId
                        If numberofSegmentPoints Then
                            Return ControlableSegmentsEx(j).actualsegment.n
                        Else
                            Return ControlableSegmentsEx(j).linings(jj)
                        End If
                    End If
                    ic += 1
                Next
            Next

            ' skip is the total number of outer linings, so inner indexing starts right after
            ' them.
            Dim skip = ic
            ic = 0
            For j = 0 To ControlableSegmentsIn.Count - 1
                For jj = 0 To ControlableSegmentsIn(j).linings.Count - 1
                    If id - Areas.Count - skip = ic Then
                        SectionId = ControlableSegmentsIn(j).linings(jj).SectionId
                        If numberofSegmentPoints Then
                            Return ControlableSegmentsIn(j).actualsegment.n
                        Else
                            Return ControlableSegmentsIn(j).linings(jj)
                        End If
                    End If
                    ic += 1
                Next
            Next

            ' An index past the last lining shows a message and returns 0.
            MsgBox("could not find tunnel Model region!")
            Return 0

        End Function
        ''' <summary>
        ''' Copies the per-stage stiffness factors into every lining of every outer and inner
        ''' control segment; stiffAdjust needs at least as many entries as each lining's
        ''' stg_StiffnessAdjust array.
        ''' </summary>
        Public Sub adjustLiningStiffness(ByRef stiffAdjust As List(Of Double))
            For j = 0 To ControlableSegmentsEx.Count - 1
                For jj = 0 To ControlableSegmentsEx(j).linings.Count - 1
                    For jjj = 0 To ControlableSegmentsEx(j).linings(jj).stg_StiffnessAdjust.GetUpperBound(0)
                        ControlableSegmentsEx(j).linings(jj).stg_StiffnessAdjust(jjj) = stiffAdjust(jjj)
                    Next
                Next
            Next
            For j = 0 To ControlableSegmentsIn.Count - 1
                For jj = 0 To ControlableSegmentsIn(j).linings.Count - 1
                    For jjj = 0 To ControlableSegmentsIn(j).linings(jj).stg_StiffnessAdjust.GetUpperBound(0)
                        ControlableSegmentsIn(j).linings(jj).stg_StiffnessAdjust(jjj) = stiffAdjust(jjj)
                    Next
                Next
            Next
        End Sub
    End Class

End Namespace
