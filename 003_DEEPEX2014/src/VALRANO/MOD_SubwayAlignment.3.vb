' Serializes station outlines and their alignment nodes to and from XML, deep-copies them, and
' turns a station's node list into a drawable polyline. Each StationTemplate owns a list of
' AlignmentNode whose Shape code is 0 for a straight vertex or 1 for an arc vertex. GenerateNodes
' expands arc vertices through SubwayAlignment.ArcPoints into a dense point list, and Draw paints
' that list and rebuilds the widened hit-test path in MyDetect. Writing goes from WriteXMLlist to
' each template's WriteToXML, and from there to the node list. With Option Strict Off, the numbers
' passed to WriteElementString are converted to text implicitly.
Option Strict Off
Imports System.Xml
Imports Newtonsoft.Json
Imports Clipper2Lib
Imports GMap.NET.Projections
Imports System.Text.Json

Namespace DEEPEX2014
Partial Module MOD_SubwayAlignment

    Partial Public Class AlignmentNode

        ''' <summary>
        ''' L is always replaced by a new list, so an empty XmlNodeList yields an empty list rather
        ''' than Nothing. Children not named AlignmentNode are skipped, and the document order of
        ''' the rest is kept.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of AlignmentNode))
            L = New List(Of AlignmentNode)
            For Each XN As XmlNode In wn
                Select Case XN.LocalName
                    Case "AlignmentNode"
                        Dim O As New AlignmentNode
                        O.ReadXML(XN.ChildNodes)
                        L.Add(O)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' The element names written here (Shape, StationX, GroundEL, Point) are the ones ReadXML
        ''' matches, so a rename must be made on both sides. The numeric values become strings
        ''' through implicit conversion.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "AlignmentNode")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Shape", Shape)
            w.WriteElementString("StationX", StationX)
            w.WriteElementString("GroundEL", GroundEL)
            MOD_XML.WriteNode3DToXML(w, Me.Point, "Point", "PT")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Unknown child elements are ignored, and a missing element leaves the field at its
        ''' current value. CInt and CDbl throw on non-numeric text and parse with the current
        ''' culture.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)

            For Each x As XmlNode In wn
                Select Case x.LocalName
                    Case "Shape"
                        Shape = CInt(x.InnerText)
                    Case "StationX"
                        StationX = CDbl(x.InnerText)
                    Case "GroundEL"
                        GroundEL = CDbl(x.InnerText)
                    Case "Point"
                        MOD_XML.ReadNode3DFromXML(x, Me.Point)
                End Select
            Next

        End Sub


        ''' <summary>
        ''' A Nothing input returns Nothing rather than an empty list; otherwise every node is
        ''' cloned, so the result shares no node objects with L.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of AlignmentNode)) As List(Of AlignmentNode)
            If L Is Nothing Then Return Nothing
            CloneList = New List(Of AlignmentNode)
            For Each I As AlignmentNode In L
                CloneList.Add(I.Clone)
            Next
        End Function
        ''' <summary>
        ''' Point is cloned rather than assigned, so moving the copy's point does not move the
        ''' original's.
        ''' </summary>
        Public Function Clone() As AlignmentNode
            Clone = New AlignmentNode
            Clone.Point = Me.Point.Clone
            Clone.Shape = Me.Shape
            Clone.StationX = Me.StationX
            Clone.GroundEL = Me.GroundEL
        End Function
    End Class


    Partial Public Class StationTemplate


        ''' <summary>
        ''' Passed to ArcPoints by GenerateNodes for every arc expansion.
        ''' </summary>
        Public Multiplier As Integer = 10
        Public Azimuth As Double = 0
        Public AngleFromX As Double = 0
        ''' <summary>
        ''' Anchor for addRectangle, edditRectangle and AddCircle; the one-argument constructor also
        ''' takes Depth from its Z.
        ''' </summary>
        Public PointOfRef As New MOD_RC_Slab.Node3D
        Public Points As New List(Of AlignmentNode)

        Public Depth As Double = 0

        Public Const Shape_Rectangle As Integer = 0
        Public Const Shape_Arc As Integer = 1
        Public Const Shape_User As Integer = 2


        Public ArcNumber As Integer = 0
        ''' <summary>
        ''' Draw replaces GRP with a fresh path on each call that gets past GenerateNodes.
        ''' </summary>
        Public MyDetect As New MOD_NewDrawingFunctions.DetectionPath
        Public StationLengthPosition As Double

        Public MyColor As Color = Color.DarkViolet
        Public Const TYPE_SOE As Integer = 0
        Public Const TYPE_SINGLE_TUNNEL As Integer = 1
        Public Const TYPE_SEM_TUNNEL_DOUBLE As Integer = 2

        '-----------------TYPE_SINGLE_TUNNEL or TYPE_SEM_TUNNEL_DOUBLE
        Public WALL_SECTION_TAG As String = ""                '------------------PreCalculated properties of the best suited stud. Otherwise we look them up by section tag anyway...
        Public TYPE_SUPPORT As Integer = 1
        Public WALL_EMBED_TYPE As Integer = 0
        Public Const EMBED_IN_ROCK As Integer = 0
        Public Const EMBED_MIN_BELOW_EXC As Integer = 1
        Public WallEmbedUserRock As Double = -1 '------------in case WALL_EMBED_TYPE = EMBED_MIN_BELOW_EXC, is the minimum embedment below the upmost excavation el
        Public RelationToTunnelingWorks As Integer = 0
        Public Const RelationToTunnel_Intercepts As Integer = 0 ' for the tunnels that are tangent to the boundary of the station
        Public Const RelationToTunnel_OnTop As Integer = 1  '-------- for the tunnels we want them not to be damaged by the excavation
        Public Const RelationToTunnel_Adjacent As Integer = 2 ' For drop inlets at the sides of rectangular sections
        '-----------cross section preferences--------------------
        Public Const SupportMode_AUTO As Integer = 0
        Public Const SupportMode_USER_EL As Integer = 1
        Public Const SupportMode_USER_H As Integer = 2
        Public SupportUserH As Double = -1 '--------------------in case support elevations are user defined
        Public SupportELS As New List(Of Double)
        Public SupportDepths As New List(Of Double)
        Public ExcavateToCloseRock As Integer = 0
        Public Const ExcavateToCloseRock_AUTO As Integer = 0
        Public Const ExcavateToCloseRock_NO As Integer = 1
        Public TopElevation As Double = -10000
        Public WaterElevation As Double = -10000
        Public WallTypeMode As Integer = 0
        Public Const WallTypeModeDS As Integer = 0
        Public Const WallTypeModeAvailable As Integer = 1
        Public Const WallTypeModeUser As Integer = 2
        Public WallTypeUser As Integer = 2

        Public Sub New()
        End Sub
        ''' <summary>
        ''' PointOfRef2 is cloned, so later edits to the caller's node do not move this station.
        ''' </summary>
        Public Sub New(ByRef PointOfRef2 As MOD_RC_Slab.Node3D)
            PointOfRef = PointOfRef2.Clone
            Depth = PointOfRef2.Z
        End Sub
        Public Shared Function CloneList(ByRef L As List(Of StationTemplate)) As List(Of StationTemplate)
            If L Is Nothing Then Return Nothing
            CloneList = New List(Of StationTemplate)
            For Each I As StationTemplate In L
                CloneList.Add(I.Clone)
            Next
        End Function
        ''' <summary>
        ''' Points are deep-cloned, and SupportELS and SupportDepths are appended into the clone's
        ''' own new lists, so the copy owns separate lists instead of sharing the originals.
        ''' </summary>
        Public Function Clone() As StationTemplate
            Clone = New StationTemplate
            Clone.Name = Me.Name
            Clone.Multiplier = Me.Multiplier
            Clone.Azimuth = Me.Azimuth
            Clone.AngleFromX = Me.AngleFromX
            Clone.PointOfRef = Me.PointOfRef.Clone
            Clone.Depth = Me.Depth
            Clone.Length = Me.Length
            Clone.width = Me.width
            Clone.Radius = Me.Radius
            Clone.ArcNumber = Me.ArcNumber
            Clone.StationLengthPosition = Me.StationLengthPosition
            Clone.Points = AlignmentNode.CloneList(Me.Points)
            Clone.MyColor = Me.MyColor
            Clone.TUNNEL_SECTION_TAG = Me.TUNNEL_SECTION_TAG
            Clone.CONSTRUCTION_TYPE = Me.CONSTRUCTION_TYPE
            Clone.WALL_SECTION_TAG = Me.WALL_SECTION_TAG
            Clone.EL_BASE = Me.EL_BASE
            Clone.GENERAL_SHAPE_TYPE = Me.GENERAL_SHAPE_TYPE
            Clone.TYPE_SUPPORT = Me.TYPE_SUPPORT
            Clone.RelationToTunnelingWorks = Me.RelationToTunnelingWorks
            Clone.WALL_EMBED_TYPE = Me.WALL_EMBED_TYPE
            Clone.WallEmbedUserRock = Me.WallEmbedUserRock
            Clone.SupportElMode = Me.SupportElMode
            Clone.SupportELS.AddRange(Me.SupportELS)
            Clone.SupportDepths.AddRange(Me.SupportDepths)
            Clone.SupportUserH = Me.SupportUserH
            Clone.ExcavateToCloseRock = Me.ExcavateToCloseRock
            Clone.TopElevation = Me.TopElevation
            Clone.WaterElevation = Me.WaterElevation
            Clone.WallTypeMode = Me.WallTypeMode
            Clone.WallTypeUser = Me.WallTypeUser
            Clone.LocationIsFixed = Me.LocationIsFixed
        End Function


        ''' <summary>
        ''' Despite the name, this always appends a new straight (shape 0) node; it never overwrites
        ''' the current last one.
        ''' </summary>
        Public Sub SetLastPoint(ByVal x As Double, ByVal y As Double, ByVal z As Double)
            Dim p As New MOD_RC_Slab.Node3D
            p.X = x
            p.Y = y
            p.Z = z
            Points.Add(New AlignmentNode(p, 0))
        End Sub
        ''' <summary>
        ''' On an empty Points list this calls RemoveAt(-1), which throws
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Public Sub removeLastPoint()
            Points.RemoveAt(Points.Count - 1)
        End Sub

        Public Sub AddPoint(ByVal Point1 As MOD_RC_Slab.Node3D, ByVal Alignment1 As Integer)
            Points.Add(New AlignmentNode(Point1, Alignment1))
        End Sub

        ''' <summary>
        ''' Clears Points and rebuilds an axis-aligned closed rectangle centred on PointOfRef, in
        ''' the order top-left, bottom-left, bottom-right, top-right and back to top-left, with five
        ''' nodes in all. The division by 2 is floating point, so width 5 with x0 = 0 gives corners
        ''' at x = -2.5 and 2.5.
        ''' </summary>
        Public Sub edditRectangle(ByRef width As Integer, ByRef height As Integer, ByRef angle As Double)

            Dim x0 = Me.PointOfRef.X
            Dim y0 = Me.PointOfRef.Y
            Dim Z0 = Me.PointOfRef.Z
            Me.Points.Clear()

            Dim x As New MOD_RC_Slab.Node3D

            x.Z = Z0
            x.X = x0 - width / 2
            x.Y = y0 + height / 2
            Me.Points.Add(New AlignmentNode(x, 0))

            x.Y = y0 - height / 2
            Me.Points.Add(New AlignmentNode(x, 0))

            x.X = x0 + width / 2
            Me.Points.Add(New AlignmentNode(x, 0))

            x.Y = y0 + height / 2
            Me.Points.Add(New AlignmentNode(x, 0))

            x.X = x0 - width / 2
            x.Y = y0 + height / 2
            Me.Points.Add(New AlignmentNode(x, 0))


        End Sub
        ''' <summary>
        ''' Appends to Points without clearing them. PointOfRef is the midpoint of one short side,
        ''' and the box runs Length along +X before rotation. For example, ref (0,0), Length 10 and
        ''' Width 4 give (0,-2), (10,-2), (10,2), (0,2), (0,-2). The Z values keep the Node3D
        ''' default.
        ''' </summary>
        Public Sub addRectangle(ByRef Length As Double, ByRef Width As Double)

            Dim P As New List(Of MOD_RC_Slab.Node3D)

            P.Add(New MOD_RC_Slab.Node3D With {.X = PointOfRef.X, .Y = PointOfRef.Y - Width / 2})
            P.Add(New MOD_RC_Slab.Node3D With {.X = PointOfRef.X + Length, .Y = PointOfRef.Y - Width / 2})
            P.Add(New MOD_RC_Slab.Node3D With {.X = PointOfRef.X + Length, .Y = PointOfRef.Y + Width / 2})
            P.Add(New MOD_RC_Slab.Node3D With {.X = PointOfRef.X, .Y = PointOfRef.Y + Width / 2})
            P.Add(New MOD_RC_Slab.Node3D With {.X = PointOfRef.X, .Y = PointOfRef.Y - Width / 2})

            ' The rotation about PointOfRef by AngleFromX is applied to all five points before any
            ' of them is stored.
            Mod_Math.Rotate_CoordinatesMult(P, PointOfRef.X, PointOfRef.Y, AngleFromX)

            For i = 0 To P.Count - 1
                Points.Add(New AlignmentNode(P(i), 0))
            Next

        End Sub


        ''' <summary>
        ''' Appends a ring of vertices around PointOfRef. The loop visits the angles 0, π/4, … up to
        ''' 2π − π/4, the first point is repeated to close the ring, and the list is reversed so the
        ''' points run in decreasing angle. Every node is tagged shape 1, so GenerateNodes rounds
        ''' the corners between them into arcs.
        ''' </summary>
        Public Sub AddCircle(ByRef MyRadius As Double)

            Dim P As New List(Of MOD_RC_Slab.Node3D)

            Dim dx As Double = Math.PI / 4
            Dim ang2 As Double = 2 * Math.PI - dx
            For angle = 0 To ang2 Step dx
                P.Add(New MOD_RC_Slab.Node3D With {.X = Me.PointOfRef.X + MyRadius * Math.Cos(angle), .Y = Me.PointOfRef.Y + MyRadius * Math.Sin(angle)})
            Next

            P.Add(New MOD_RC_Slab.Node3D With {.X = P(0).X, .Y = P(0).Y})

            P.Reverse()


            For i = 0 To P.Count - 1
                Points.Add(New AlignmentNode(P(i), 1))
            Next

        End Sub

        ''' <summary>
        ''' Points must hold at least one node, because Points(0) is read first. Shape 0 nodes are
        ''' copied unless they coincide in plan with the last output point. A shape 1 node that is
        ''' not last becomes the middle of an arc from the previous node to the next one. Shape
        ''' codes other than 0 and 1 produce no output point.
        ''' </summary>
        Public Function GenerateNodes() As List(Of MOD_RC_Slab.Node3D)

            '' we assume that only the first node after an arch does not propery internet with the node before

            Dim i As Integer, j As Integer
            Dim P As New List(Of MOD_RC_Slab.Node3D)
            P.Add(Points(0).Point.Clone)
            For i = 1 To Points.Count - 1
                j = P.Count - 1
                Select Case Points(i).Shape
                    Case 0
                        If Not Mod_Math.NodesMatchPlan(P(j), Points(i).Point) Then
                            P.Add(Points(i).Point.Clone)
                        End If
                    Case 1
                        If i < Points.Count - 1 Then
                            If Points(i).Shape = 1 Then

                                ' find arch points
                                Dim p1 As MOD_RC_Slab.Node3D = Points(i - 1).Point.Clone
                                Dim p3 As MOD_RC_Slab.Node3D = Points(i + 1).Point.Clone
                                Dim p2 As MOD_RC_Slab.Node3D = Points(i).Point.Clone
                                Dim MyPoints As List(Of MOD_RC_Slab.Node3D)
                                Try
                                    ' The arguments go in the order start, end, middle (p1, p3,
                                    ' p2). A Nothing result or an exception falls back to keeping
                                    ' the vertex as a plain corner.
                                    MyPoints = MOD_SubwayAlignment.SubwayAlignment.ArcPoints(p1, p3, p2, Points(i).Shape, Me.Multiplier)

                                    If Not MyPoints Is Nothing Then
                                        ' Trimming both ends stops the arc from duplicating the
                                        ' point already in P and the end vertex added just below.
                                        If Mod_Math.NodesMatchPlan(P(j), MyPoints(0)) Then
                                            MyPoints.RemoveAt(0)
                                        End If
                                        If Mod_Math.NodesMatchPlan(MyPoints(MyPoints.Count - 1), Points(i + 1).Point, True) Then
                                            MyPoints.RemoveAt(MyPoints.Count - 1)
                                        End If
                                        P.AddRange(MyPoints)
                                        j = P.Count - 1
                                        If Not Mod_Math.NodesMatchPlan(P(j), Points(i + 1).Point) Then
                                            P.Add(Points(i + 1).Point.Clone)
                                        End If
                                        ' This skips the end vertex, which the arc has already
                                        ' consumed. For example, with nodes A(0), B(1), C(0),
                                        ' D(0), the step at i = 1 emits the arc A-B-C, i becomes
                                        ' 2, and the For increment moves on to D at i = 3.
                                        i += 1
                                    Else
                                        If Not Mod_Math.NodesMatchPlan(P(j), Points(i).Point) Then
                                            P.Add(Points(i).Point.Clone)
                                        End If
                                    End If

                                Catch ex As Exception
                                    If Not Mod_Math.NodesMatchPlan(P(j), Points(i).Point) Then
                                        P.Add(Points(i).Point.Clone)
                                    End If
                                End Try
                            Else
                                If Not Mod_Math.NodesMatchPlan(P(j), Points(i).Point) Then
                                    P.Add(Points(i).Point.Clone)
                                End If
                            End If
                        Else

                            ' Count - 1 > 1 means at least three nodes, so Points(i - 2) exists.
                            ' The final arc uses the two preceding nodes as start and middle and
                            ' ends on this last node.
                            If Points.Count - 1 > 1 Then
                                Dim p1 As MOD_RC_Slab.Node3D = Points(i - 2).Point.Clone
                                Dim p3 As MOD_RC_Slab.Node3D = Points(i).Point.Clone
                                Dim p2 As MOD_RC_Slab.Node3D = Points(i - 1).Point.Clone
                                Dim MyPoints As List(Of MOD_RC_Slab.Node3D)
                                MyPoints = MOD_SubwayAlignment.SubwayAlignment.ArcPoints(p1, p3, p2, Points(i).Shape, Me.Multiplier)
                                If Not MyPoints Is Nothing Then
                                    ' AddLimitedArchPoints merges the arc into P and is given the
                                    ' arc's middle vertex.
                                    MOD_SubwayAlignment.SubwayAlignment.AddLimitedArchPoints(P, MyPoints, Points(i - 1).Point)
                                End If
                                j = P.Count - 1
                                If Not Mod_Math.NodesMatchPlan(P(j), Points(i).Point) Then
                                    P.Add(Points(i).Point.Clone)
                                End If
                            Else
                                j = P.Count - 1
                                If Not Mod_Math.NodesMatchPlan(P(j), Points(i).Point) Then
                                    P.Add(Points(i).Point.Clone)
                                End If
                            End If
                        End If
                End Select
            Next
            Return P
        End Function




        ''' <summary>
        ''' Stored nodes are drawn as 6-pixel circles, offset by 3 so they are centred on the node.
        ''' The generated polyline is drawn and collected into MyPath, which is closed and widened
        ''' by the 3-pixel pen to make the hit-test region. Screen x is (X - Xmin) * ScaleX, and
        ''' screen y is (Ymax - Y) * ScaleY, which flips the Y axis. For example, X = 12, Xmin = 10
        ''' and ScaleX = 5 give x = 10 px. The MyColor parameter hides the field of the same name.
        ''' </summary>
        Public Sub Draw(ByVal g As Graphics, ByVal MyG As MODgraphs.GraphSetting, ByVal MyColor As Color)

            Dim Mypen As New Pen(MyColor, 3)
            Mypen.DashStyle = Drawing2D.DashStyle.Solid

            ' Any runtime error, such as GenerateNodes failing on an empty Points list, jumps to
            ' L0, so the rest of the drawing is skipped but the pen and path are still disposed.
            On Error GoTo L0


            Dim x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer
            Dim i As Integer
            Dim MyPath As New Drawing2D.GraphicsPath

            For i = 0 To Points.Count - 1


                ' Assigning the Double result to an Integer rounds it, which Option Strict Off
                ' allows implicitly.
                x1 = (Points.Item(i).Point.X - MyG.Xmin) * MyG.ScaleX - 3
                y1 = (MyG.Ymax - Points.Item(i).Point.Y) * MyG.ScaleY - 3
                g.DrawEllipse(Mypen, x1, y1, 6, 6)

                Me.ArcNumber = 0
            Next i

            ' GenerateNodes runs after the markers are drawn, so if it throws, the markers are
            ' already painted and MyDetect keeps its previous path.
            Dim PointList As List(Of MOD_RC_Slab.Node3D) = Me.GenerateNodes

            For i = 1 To PointList.Count - 1
                x1 = (PointList(i - 1).X - MyG.Xmin) * MyG.ScaleX
                x2 = (PointList(i).X - MyG.Xmin) * MyG.ScaleX
                y1 = (MyG.Ymax - PointList(i - 1).Y) * MyG.ScaleY
                y2 = (MyG.Ymax - PointList(i).Y) * MyG.ScaleY
                MyPath.AddLine(x1, y1, x2, y2)
                g.DrawLine(Mypen, x1, y1, x2, y2)
            Next

            ' A new GRP is created only once the polyline has been built, and it gets a copy of
            ' the widened outline through AddPath.
            Me.MyDetect.GRP = New Drawing2D.GraphicsPath
            MyPath.CloseFigure()

            MyPath.Widen(Mypen)
            MyDetect.GRP.AddPath(MyPath, True)
L0:
            Mypen.Dispose()
            If MyPath IsNot Nothing Then MyPath.Dispose()
        End Sub

        ''' <summary>
        ''' Returns the shape code of node i and throws if i is outside Points.
        ''' </summary>
        Public Function Shape(ByRef i As Integer) As Integer

            Return Me.Points(i).Shape
        End Function
        ''' <summary>
        ''' Each inner integer list is written as its own RoadRef element inside one wrapper
        ''' element.
        ''' </summary>
        Public Shared Sub WriteXmlRoadref(ByRef w As XmlWriter, ByRef L As List(Of List(Of Integer)), Optional ByRef GENNAME As String = "StationRoadRefList")

            w.WriteStartElement(GENNAME)
            Dim k As Integer = -1
            For Each I As List(Of Integer) In L
                k += 1
                MOD_XML.WriteIntegerListToXML(w, "RoadRef", I, "List")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' A Nothing list still writes an empty wrapper element. Each template's ID is its
        ''' zero-based index, converted implicitly from Integer to String.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of StationTemplate), Optional ByRef GENNAME As String = "StationTemplateList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")
            If Not L Is Nothing Then
                Dim i As Integer = -1
                For Each O As StationTemplate In L
                    i += 1
                    O.WriteToXML(w, i)
                Next
            End If
            w.WriteEndElement()
        End Sub


        ''' <summary>
        ''' A reader has to match these exact element names. Some differ from the field names:
        ''' RelationToTunnelingWorks is written as RelationshipToTunnelingWorks, and width is
        ''' written as Width. The points go inside a child element named Points.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("StationTemplate")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Me.Name)
            w.WriteElementString("Multiplier", Me.Multiplier)
            w.WriteElementString("Azimuth", Me.Azimuth)
            w.WriteElementString("AngleFromX", Me.AngleFromX)
            MOD_XML.WriteNode3DToXML(w, Me.PointOfRef, "PointOfRef", "REF")

            AlignmentNode.WriteXMLlist(w, Me.Points, "Points")
            w.WriteElementString("Depth", Me.Depth)
            w.WriteElementString("Width", Me.width)
            w.WriteElementString("Length", Me.Length)
            w.WriteElementString("ArcNumber", Me.ArcNumber)
            w.WriteElementString("Radius", Me.Radius)
            ' The colour is stored as its packed ARGB integer, so it can be restored with
            ' Color.FromArgb.
            w.WriteElementString("MyColor", Me.MyColor.ToArgb)

            w.WriteElementString("TUNNEL_SECTION_TAG", Me.TUNNEL_SECTION_TAG)
            w.WriteElementString("CONSTRUCTION_TYPE", Me.CONSTRUCTION_TYPE)

            w.WriteElementString("WALL_SECTION_TAG", Me.WALL_SECTION_TAG)

            w.WriteElementString("EL_BASE", Me.EL_BASE)
            w.WriteElementString("GENERAL_SHAPE_TYPE", Me.GENERAL_SHAPE_TYPE)

            w.WriteElementString("RelationshipToTunnelingWorks", Me.RelationToTunnelingWorks)
            w.WriteElementString("WallEmbedUserRock", Me.WallEmbedUserRock)
            w.WriteElementString("SupportElMode", Me.SupportElMode)
            ' The support elevations and depths are written as two separate lists, and nothing
            ' here checks that they have the same length.
            MOD_XML.WriteDoubleListToXML(w, "SupportELS", Me.SupportELS, "list")
            MOD_XML.WriteDoubleListToXML(w, "SupportDepths", Me.SupportDepths, "List")

            w.WriteElementString("ExcavateToCloseRock", Me.ExcavateToCloseRock)
            w.WriteElementString("TopElevation", Me.TopElevation)
            w.WriteElementString("WaterElevation", Me.WaterElevation)
            w.WriteElementString("WallTypeMode", Me.WallTypeMode)
            w.WriteElementString("WallTypeUser", Me.WallTypeUser)
            w.WriteElementString("LocationIsFixed", Me.LocationIsFixed)

            w.WriteEndElement()
        End Sub

    End Class

End Module
End Namespace
