' Holds three XML-backed model types for subway alignments: a station template whose outline
' points are built from a shape type and can be measured, intersected with a path and moved; an
' index-triple selection; and a construction section that gives a construction type to a station
' range. Each type reads itself from XML by matching child element names, and each list reader
' makes a fresh list, keeps only elements with the expected name and hands their children to the
' item reader. Option Strict Off lets element text be assigned straight to numeric and Boolean
' fields and lets numbers be passed to WriteElementString; text that cannot convert throws.
Option Strict Off
Option Explicit On
Imports System.Xml
Namespace DEEPEX2014
Partial Module MOD_SubwayAlignment
    ''' <summary>
    ''' a template to generate stations on subway buildupruns
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class StationTemplate
        Public Name As String
        Public EL_BASE As Double 'BASEPOINT ELEVATION
        ''' <summary>
        ''' Chooses how RegeneratePoints builds Points: 0 is a Length by width rectangle, 1 is a
        ''' circle of Radius, 2 keeps Points as they are.
        ''' </summary>
        Public GENERAL_SHAPE_TYPE As Integer
        Public width As Double
        Public Length As Double
        Public Radius As Double
        Public CONSTRUCTION_TYPE As Integer
        Public TUNNEL_SECTION_TAG As String
        Public SupportElMode As Integer

        Public LocationIsFixed As Boolean
        ''' <summary>
        ''' Each child whose LocalName matches a case sets one field; other names are skipped, and a
        ''' field with no element keeps its current value. Element names equal field names except
        ''' Width, which fills width, and RelationshipToTunnelingWorks, which fills
        ''' RelationToTunnelingWorks.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As XmlNodeList)
            For Each xx As XmlNode In wl


                Select Case xx.LocalName

                    Case "Name" : Me.Name = xx.InnerText
                    Case "Multiplier" : Me.Multiplier = xx.InnerText
                    Case "Azimuth" : Me.Azimuth = xx.InnerText
                    Case "AngleFromX" : Me.AngleFromX = xx.InnerText
                    Case "PointOfRef" : ReadNode3DFromXML(xx, Me.PointOfRef)
                    ' Points is filled from the children of the Points element, not from the
                    ' element itself.
                    Case "Points" : Dim L As XmlNodeList = xx.ChildNodes : AlignmentNode.ReadXMLlist(L, Me.Points)
                    Case "Depth" : Me.Depth = xx.InnerText
                    Case "Width" : Me.width = xx.InnerText
                    Case "Length" : Me.Length = xx.InnerText
                    Case "ArcNumber" : Me.ArcNumber = xx.InnerText
                    Case "Radius" : Me.Radius = xx.InnerText
                    ' The text is a packed 32-bit ARGB integer, the form Color.FromArgb(Integer)
                    ' takes.
                    Case "MyColor" : Dim v As Integer = xx.InnerText
                        Me.MyColor = System.Drawing.Color.FromArgb(v)

                    Case "TUNNEL_SECTION_TAG" : Me.TUNNEL_SECTION_TAG = xx.InnerText
                    Case "CONSTRUCTION_TYPE" : Me.CONSTRUCTION_TYPE = xx.InnerText
                    Case "WALL_SECTION_TAG" : Me.WALL_SECTION_TAG = xx.InnerText
                    Case "EL_BASE" : Me.EL_BASE = xx.InnerText
                    Case "GENERAL_SHAPE_TYPE" : Me.GENERAL_SHAPE_TYPE = xx.InnerText
                    Case "RelationshipToTunnelingWorks" : Me.RelationToTunnelingWorks = xx.InnerText
                    Case "WallEmbedUserRock" : Me.WallEmbedUserRock = xx.InnerText
                    Case "SupportElMode" : Me.SupportElMode = xx.InnerText
                    Case "SupportELS" : ReadDoubleListFromXML(xx, Me.SupportELS)
                    Case "SupportDepths" : ReadDoubleListFromXML(xx, Me.SupportDepths)
                    Case "ExcavateToCloseRock" : Me.ExcavateToCloseRock = xx.InnerText
                    Case "TopElevation" : Me.TopElevation = xx.InnerText
                    Case "WaterElevation" : Me.WaterElevation = xx.InnerText
                    Case "WallTypeMode" : Me.WallTypeMode = xx.InnerText
                    Case "WallTypeUser" : Me.WallTypeUser = xx.InnerText
                    Case "LocationIsFixed" : Me.LocationIsFixed = xx.InnerText
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Each StationRoadRefList element becomes one inner integer list, in document order; other
        ''' elements are skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlistRoadRef(ByRef wl As XmlNodeList, ByRef L As List(Of List(Of Integer)))

            ' L is replaced, not appended to, so the caller's previous list is dropped and empty
            ' input gives an empty list rather than Nothing.
            L = New List(Of List(Of Integer))

            For Each xx As XmlNode In wl

                Dim GNAME As String = xx.LocalName
                If GNAME <> "StationRoadRefList" Then
                    Continue For
                End If
                Dim LK As New List(Of Integer)
                ReadIntegerListFromXML(xx, LK)
                L.Add(LK)

            Next
        End Sub
        ''' <summary>
        ''' Only StationTemplate elements become templates; each is filled from its own children by
        ''' ReadXML.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As XmlNodeList, ByRef L As List(Of StationTemplate))

            L = New List(Of StationTemplate)

            For Each xn As XmlNode In wl
                Dim GNAME As String = xn.LocalName
                If GNAME <> "StationTemplate" Then
                    Continue For
                End If
                Dim newi As New StationTemplate
                newi.ReadXML(xn.ChildNodes)
                L.Add(newi)
            Next

        End Sub
        ''' <summary>
        ''' Points is cleared before each rebuild so the new outline does not pile onto the old one.
        ''' Type 2 and any other value leave Points untouched.
        ''' </summary>
        Public Sub RegeneratePoints()

            Select Case Me.GENERAL_SHAPE_TYPE

                Case 0
                    Me.Points.Clear()
                    Me.addRectangle(Me.Length, Me.width)
                Case 1
                    Me.Points.Clear()
                    Me.AddCircle(Me.Radius)
                Case 2 ''generalshape

            End Select
        End Sub
        ''' <summary>
        ''' Sums plan distances between consecutive generated nodes only, so the edge from the last
        ''' node back to the first counts only if the node list repeats its first node. Example:
        ''' nodes A, B, C give AB + BC.
        ''' </summary>
        Public Function ReturnPerimeterLength() As Double
            Dim nodelist As List(Of Node3D) = Me.GenerateNodes
            Dim dist As Double
            If nodelist Is Nothing Then Return 0
            ' A single node also gives 0, since the loop runs up to Count - 2 and so does not run.
            If nodelist.Count < 1 Then Return 0
            For i As Integer = 0 To nodelist.Count - 2
                dist += Node_DistancePlan(nodelist(i), nodelist(i + 1))
            Next
            Return dist
        End Function

        ''' <summary>
        ''' Nothing from GenerateNodes gives 0; otherwise the generated node list is passed to
        ''' Region_Area with True.
        ''' </summary>
        Public Function ReturnArea() As Double

            Dim nodelist As List(Of Node3D) = Me.GenerateNodes
            Dim area As Double
            If nodelist Is Nothing Then Return 0
            area = Region_Area(nodelist, True)
            Return area

        End Function
        ''' <summary>
        ''' Walks the outline edges from consecutive generated nodes and collects every intersection
        ''' of path P with each edge. Results are grouped by edge in outline order; an edge with no
        ''' hit, or a Nothing result, adds nothing.
        ''' </summary>
        Public Function IntersectionPointsWithPath(ByRef P As List(Of Node3D)) As List(Of Node3D)
            Dim RES As New List(Of Node3D) ''NODELIST TO RETURN
            Dim TEMP As New List(Of Node3D) ''INTERSECTIONS OF EACH SEGMENT
            Dim CBUIL As List(Of Node3D) = Me.GenerateNodes
            For i As Integer = 0 To CBUIL.Count - 2
                TEMP = Path3D_Segment_Intersect_List(P, CBUIL(i), CBUIL(i + 1))
                If TEMP Is Nothing Then Continue For
                If TEMP.Count > 0 Then RES.AddRange(TEMP)
            Next
            Return RES

        End Function
        ''' <summary>
        ''' Builds the polyline from Points directly rather than from GenerateNodes; closed is set,
        ''' so the last vertex joins the first without repeating it.
        ''' </summary>
        Public Function GenerateSpolyline() As CalnotoCad.sPolylineType  ''IN METERS

            Dim RES As New CalnotoCad.sPolylineType
            RES.closed = True
            For Each P As AlignmentNode In Me.Points

                RES.addVertex(New CalnotoCad.sPolylineVertexType(P.Point.X, P.Point.Y, P.Point.Z))
            Next

            Return RES
        End Function ' GENERATESPOLYLINE
        ''' <summary>
        ''' Shifts the reference point, when there is one, and each outline point by the same
        ''' offset, so the outline keeps its position relative to PointOfRef.
        ''' </summary>
        Public Sub Move(ByRef DX As Double, ByRef DY As Double, ByRef DZ As Double)
            If Me.PointOfRef IsNot Nothing Then
                Me.PointOfRef.Move(DX, DY, DZ)
            End If
            For Each nd As AlignmentNode In Me.Points
                nd.Point.Move(DX, DY, DZ)
            Next
        End Sub

    End Class
    Public Class PairItemSelection
        Public Index1 As Integer
        Public Index2 As Integer
        ''' <summary>
        ''' -1 is the value when Index3 is not set or not read from XML.
        ''' </summary>
        Public Index3 As Integer = -1
        Public Index1Items As List(Of Integer)

        ''' <summary>
        ''' Index1Items gets its own new list, so changing the clone's items does not touch the
        ''' original; a Nothing list stays Nothing.
        ''' </summary>
        Public Function Clone() As PairItemSelection

            Dim ps As PairItemSelection = New PairItemSelection

            ps.Index1 = Me.Index1
            ps.Index2 = Me.Index2
            ps.Index3 = Me.Index3
            If Me.Index1Items IsNot Nothing Then
                ps.Index1Items = New List(Of Integer)
                ps.Index1Items.AddRange(Me.Index1Items)
            End If

            Return ps
        End Function
        ''' <summary>
        ''' ID goes out as an attribute and the three indices as child elements; Index1Items is not
        ''' written, and ReadXML does not read it either.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "PairItemSelection") 'OK
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Index1", Me.Index1)
            w.WriteElementString("Index2", Me.Index2)
            w.WriteElementString("Index3", Me.Index3)

            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Reads only the Index1 to Index3 child elements; the ID attribute is not read, and a
        ''' missing element leaves its field unchanged.
        ''' </summary>
        Public Sub ReadXML(ByRef wx As XmlNodeList)
            For Each xx As XmlNode In wx

                Dim GNAME As String = xx.LocalName

                Select Case GNAME

                    Case "Index1" : Me.Index1 = xx.InnerText
                    Case "Index2" : Me.Index2 = xx.InnerText
                    Case "Index3" : Me.Index3 = xx.InnerText


                End Select
            Next xx

        End Sub


    End Class

    Partial Public Class SubwayConstructionSection
        Public NAME As String ''THE NAME OF THE ELEMENT

        ''' <summary>
        ''' STATION1 and STATION2 only matter when this is STATION_DEF_SPECIFIED_PTS; any other
        ''' value counts as the whole alignment in ReturnApplicableIndexAtStation.
        ''' </summary>
        Public STATION_DEF As Integer = 0 'how to define limits of section
        Public Const STATION_DEF_WHOLE_ALIGNMENT As Integer = 0
        Public Const STATION_DEF_SPECIFIED_PTS As Integer = 1
        ''' <summary>
        ''' The two limits may come in either order, since the station lookup uses their minimum and
        ''' maximum.
        ''' </summary>
        Public STATION1 As Double
        Public STATION2 As Double
        'how the section is defined alonf alignment

        Public TYPE As Integer
        'single tunnel
        'double tunnel
        'cut and cover
        'open excavation
        'open cut tunnel
        Public Const TYPE_SINGLE_TUNNEL As Integer = 0
        Public Const TYPE_DOUBLE_TUNNEL As Integer = 1
        Public Const TYPE_SOE_OPEN As Integer = 2
        Public Const TYPE_SOE_CUT_COVER As Integer = 3
        Public Const TYPE_OPEN_CUT As Integer = 4
        Public Const TYPE_UTILITY As Integer = 5
        Public TUNNEL_SECTION_TAG As String
        Public WALL_SECTION_TAG As String
        ''' <summary>
        ''' One of the SOE_SUPPORT constants below.
        ''' </summary>
        Public SOE_SUPPORT_TYPE As Integer = 0 'BY STRUTS1 OR 2 STRUTS OR ANCHORS OR SLAPS
        Public Const SOE_SUPPORT_STRUTS As Integer = 0
        Public Const SOE_SUPPORTS_ANCHORS As Integer = 1
        Public Const SOE_SUPPORTS_SLABS As Integer = 2

        Public ClearananceDoubleTunnels As Double = 10
        Public RailLinesPerTunnel As Integer = 1
        Public TwoDirectional As Boolean = False
        ''' <summary>
        ''' Joins NAME, a station range and a type label. Example: NAME "A", STATION_DEF 1, STATION1
        ''' 10.12345, STATION2 250, TYPE 0 gives "A: From ST. 10.123 to 250,  Single Tunnel", with
        ''' two spaces because each label begins with one. An unknown STATION_DEF adds no range
        ''' text, and an unknown TYPE leaves a trailing ", ".
        ''' </summary>
        Public Function GetQuickDescription() As String

            Dim res As String = Me.NAME

            Select Case Me.STATION_DEF

                Case STATION_DEF_WHOLE_ALIGNMENT
                    res = res + ": All alignment"
                Case STATION_DEF_SPECIFIED_PTS
                    res = res & ": " & "From ST. " & Math.Round(Me.STATION1, 3) & " to " & Math.Round(Me.STATION2, 3)

            End Select
            Dim TYPESTT As String = ""
            Select Case Me.TYPE
                Case TYPE_SINGLE_TUNNEL : TYPESTT = " Single Tunnel"
                Case TYPE_DOUBLE_TUNNEL : TYPESTT = " Double Tunnel"
                Case TYPE_SOE_OPEN : TYPESTT = " Supported Cut"
                Case TYPE_SOE_CUT_COVER : TYPESTT = " Cut & Cover Tunnel"
                Case TYPE_OPEN_CUT : TYPESTT = " Open cut"
                Case TYPE_UTILITY : TYPESTT = " utility"
            End Select
            res += ", " & TYPESTT
            Return res

        End Function
        ''' <summary>
        ''' A Nothing list still writes an empty wrapper element, so the reader then gets an empty
        ''' list. Items are written as SubwayConstructionSection, the name ReadXMLlist looks for.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of SubwayConstructionSection), Optional ByRef GENNAME As String = "SubwayConstructionSectionList") 'OK
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")
            Dim i As Integer
            If L IsNot Nothing Then
                ' Starts at -1 so the first item gets ID 0 after the increment; each item's
                ' position in the list is its ID.
                i = -1
                For Each MT As SubwayConstructionSection In L
                    i += 1
                    MT.WriteToXML(w, i, "SubwayConstructionSection")
                Next
            End If
            w.WriteEndElement()
        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of SubwayConstructionSection))

            ' Expects the wrapper element's children; any child not named
            ' SubwayConstructionSection is skipped, and the caller's list is replaced.
            L = New List(Of SubwayConstructionSection)

            For Each xn As XmlNode In wn
                Dim GNAME As String = xn.LocalName
                If GNAME <> "SubwayConstructionSection" Then
                    Continue For
                End If
                Dim newi As New SubwayConstructionSection
                newi.ReadXML(xn.ChildNodes)
                L.Add(newi)
            Next


        End Sub
        ''' <summary>
        ''' Nothing stays Nothing; otherwise each item is cloned in turn, so the new list shares no
        ''' section objects with L.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of SubwayConstructionSection)) As List(Of SubwayConstructionSection)
            If L Is Nothing Then Return Nothing
            Dim RES As New List(Of SubwayConstructionSection)
            For Each cs As SubwayConstructionSection In L
                RES.Add(cs.Clone)
            Next
            Return RES
        End Function
        ''' <summary>
        ''' Every field is a value type or a string, so copying each one gives a copy independent of
        ''' this instance.
        ''' </summary>
        Public Function Clone() As SubwayConstructionSection

            Dim rr As New SubwayConstructionSection
            rr.NAME = NAME
            rr.STATION_DEF = STATION_DEF
            rr.STATION1 = STATION1
            rr.STATION2 = STATION2
            rr.TYPE = TYPE
            rr.TUNNEL_SECTION_TAG = TUNNEL_SECTION_TAG
            rr.WALL_SECTION_TAG = WALL_SECTION_TAG
            rr.SOE_SUPPORT_TYPE = SOE_SUPPORT_TYPE
            rr.ClearananceDoubleTunnels = ClearananceDoubleTunnels
            rr.RailLinesPerTunnel = RailLinesPerTunnel
            rr.TwoDirectional = TwoDirectional
            Return rr

        End Function
        ''' <summary>
        ''' Unlike PairItemSelection, ID is written as a child element; ReadXML has no case for it.
        ''' TwoDirectional is written as True or False, which ReadXML converts back.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "SubwayConstructionSection") 'OK
            w.WriteStartElement(GENNAME)
            w.WriteElementString("ID", ID)
            w.WriteElementString("NAME", Me.NAME)
            w.WriteElementString("STATION_DEF", Me.STATION_DEF)
            w.WriteElementString("STATION1", Me.STATION1)
            w.WriteElementString("STATION2", Me.STATION2)
            w.WriteElementString("TYPE", Me.TYPE)
            w.WriteElementString("TUNNEL_SECTION_TAG", Me.TUNNEL_SECTION_TAG)
            w.WriteElementString("WALL_SECTION_TAG", Me.WALL_SECTION_TAG)
            w.WriteElementString("SOE_SUPPORT_TYPE", Me.SOE_SUPPORT_TYPE)
            w.WriteElementString("ClearananceDoubleTunnels", Me.ClearananceDoubleTunnels)
            w.WriteElementString("RailLinesPerTunnel", Me.RailLinesPerTunnel)
            w.WriteElementString("TwoDirectional", Me.TwoDirectional)
            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Reads the elements that WriteToXML writes; unknown or missing elements leave the field as it is.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As XmlNodeList)
            For Each xx As XmlNode In wl
                Select Case xx.LocalName
                    Case "NAME" : Me.NAME = xx.InnerText
                    Case "STATION_DEF" : Me.STATION_DEF = xx.InnerText
                    Case "STATION1" : Me.STATION1 = xx.InnerText
                    Case "STATION2" : Me.STATION2 = xx.InnerText
                    Case "TYPE" : Me.TYPE = xx.InnerText
                    Case "TUNNEL_SECTION_TAG" : Me.TUNNEL_SECTION_TAG = xx.InnerText
                    Case "WALL_SECTION_TAG" : Me.WALL_SECTION_TAG = xx.InnerText
                    Case "SOE_SUPPORT_TYPE" : Me.SOE_SUPPORT_TYPE = xx.InnerText
                    Case "ClearananceDoubleTunnels" : Me.ClearananceDoubleTunnels = xx.InnerText
                    Case "RailLinesPerTunnel" : Me.RailLinesPerTunnel = xx.InnerText
                    Case "TwoDirectional" : Me.TwoDirectional = xx.InnerText
                End Select
            Next
        End Sub

        ''' <summary>
        ''' The index in L of the construction section that applies at Station and whose TYPE is one of
        ''' TypesToMatch, or -1. A section limited to STATION1..STATION2 is preferred to one defined for
        ''' the whole alignment; among equals the first in the list wins.
        ''' </summary>
        Public Shared Function ReturnApplicableIndexAtStation(ByVal Station As Double, ByRef L As List(Of SubwayConstructionSection), ByRef TypesToMatch As List(Of Integer)) As Integer
            ' Holds the first matching section for the whole alignment, returned only if no ranged
            ' section contains Station.
            Dim iWhole As Integer = -1
            ' A Nothing list gives -1; a Nothing TypesToMatch accepts every TYPE.
            If L Is Nothing Then Return -1
            For i As Integer = 0 To L.Count - 1
                Dim cs As SubwayConstructionSection = L(i)
                If TypesToMatch IsNot Nothing AndAlso Not TypesToMatch.Contains(cs.TYPE) Then Continue For
                If cs.STATION_DEF = STATION_DEF_SPECIFIED_PTS Then
                    ' Both limits are included. Example: L holds a whole-alignment section at 0
                    ' and a section for 100 to 200 at 1, both TYPE 0, with TypesToMatch {0};
                    ' Station 150 returns 1, Station 250 returns 0.
                    If Station >= Math.Min(cs.STATION1, cs.STATION2) AndAlso Station <= Math.Max(cs.STATION1, cs.STATION2) Then Return i
                ElseIf iWhole < 0 Then
                    iWhole = i
                End If
            Next
            Return iWhole
        End Function

    End Class

End Module
End Namespace
