' Holds and queries time-stamped alert levels per monitored item, and keeps the containers that
' link a structural item to topographic monitoring points, with XML save and load. Each
' AlertHistory is keyed by a base tag plus an optional secondary tag, and holds AlertPoint entries
' that are read back by date. A TopoPointConnectorContainer owns a list of TopoPointConnector
' entries, each matched by its measurement-set and monitoring tags. The list writers wrap items in
' one element and number them from zero; the list readers rebuild a new list from the matching
' child elements.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_AlertHistory
    ''' <summary>
    ''' An AlertHistory's ConnectingItemType holds one of the AlertConnectionTypes constants.
    ''' Lookups by date assume AlertPoints were added in ascending date order.
    ''' </summary>
    Public Class AlertHistory
        Public Class AlertConnectionTypes
            Public Const TYPE_TOPOMEASUREMENTSET As Integer = 0
            Public Const TYPE_SENSOR As Integer = 1
        End Class
        Public ConnectionTag As String
        Public ConnectionTagSecondary As String
        Public ConnectingItemType As Integer
        Public AlertPoints As List(Of AlertPoint) = New List(Of AlertPoint)
        ''' <summary>
        ''' Walks AlertPoints from the end backward and returns the level of the first point dated
        ''' on or before MyDate. With points (day 1, level 1) and (day 5, level 3), a query for day
        ''' 3 skips day 5, stops at day 1 and returns 1. A date before every point, or an empty or
        ''' null list, gives 0.
        ''' </summary>
        Public Function GetAlertLevelAtDate(ByRef MyDate As Date) As Integer
            If AlertPoints Is Nothing Then Return 0
            If AlertPoints.Count = 0 Then Return 0
            ' Dates are compared as OLE Automation doubles, so time of day counts as well as the
            ' date.
            Dim ODateToMatch As Double = MyDate.ToOADate
            For i = AlertPoints.Count - 1 To 0 Step -1
                If AlertPoints(i).MyDate.ToOADate <= ODateToMatch Then
                    Return AlertPoints(i).Level
                End If
            Next
            Return 0
        End Function
        ''' <summary>
        ''' Returns the level of the last point in the list, which is the latest only when points
        ''' were appended in date order; an empty or null list gives 0.
        ''' </summary>
        Public Function GetAlertLevelAtLastDate() As Integer
            If AlertPoints Is Nothing Then Return 0
            If AlertPoints.Count = 0 Then Return 0
            Return AlertPoints(AlertPoints.Count - 1).Level
        End Function
        Public Sub Sort()
        End Sub
        ''' <summary>
        ''' Returns the first history in list order whose tags match. An empty secondary tag matches
        ''' on the base tag alone and ignores each entry's secondary tag; otherwise both tags must
        ''' be equal. Returns Nothing for a null or empty list, or when no entry matches.
        ''' </summary>
        Public Shared Function GetFromBaseAndSecondaryTag(ByRef L As List(Of AlertHistory), ByRef MyTagBaseToMatch As String, ByRef MyTagSecondaryToMatch As String) As AlertHistory
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            If MyTagSecondaryToMatch = "" Then
                For Each T In L
                    If T.ConnectionTag = MyTagBaseToMatch Then Return T
                Next
            Else
                For Each T In L
                    If T.ConnectionTag = MyTagBaseToMatch And T.ConnectionTagSecondary = MyTagSecondaryToMatch Then Return T
                Next
            End If
            Return Nothing
        End Function
    End Class
    Public Class AlertPoint
        Public MyDate As Date
        Public Level As Integer
        ''' <summary>
        ''' Copies the date and level into a new point, so editing the copy leaves the original
        ''' unchanged.
        ''' </summary>
        Public Function Clone() As AlertPoint
            Dim n As New AlertPoint
            n.MyDate = Me.MyDate
            n.Level = Me.Level
            Return n
        End Function
    End Class
    Public Class TopoPointConnectorContainer
        ''' <summary>
        ''' Holds one of the TYPE_ constants below and is matched by GetItemForTypeAndTag.
        ''' </summary>
        Public TYPE As Integer
        Public Const TYPE_ANCHOR As Integer = 0
        Public Const TYPE_STRUT As Integer = 1
        Public Const TYPE_WALESEG As Integer = 2
        Public Const TYPE_EXT_STRUCTURE As Integer = 3
        Public Const TYPE_WALL As Integer = 4
        Public Const TYPE_WALLITEM As Integer = 5

        Public ITEM_TAG As String
        Public ITEM_NAME As String
        Public SiteID As String
        Public Items As New List(Of TopoPointConnector)
        ''' <summary>
        ''' Items are cloned one by one through CloneList rather than sharing the same list, so
        ''' adding to or removing from the copy's Items leaves the source unchanged.
        ''' </summary>
        Public Function Clone() As TopoPointConnectorContainer
            Dim n As New TopoPointConnectorContainer
            n.TYPE = Me.TYPE
            n.ITEM_NAME = Me.ITEM_NAME
            n.ITEM_TAG = Me.ITEM_TAG
            n.SiteID = Me.SiteID
            n.Items = TopoPointConnector.CloneList(Me.Items)
            Return n
        End Function
        ''' <summary>
        ''' A negative TYPE_TO_MATCH means "any type": only the tag is compared. Otherwise type and
        ''' tag must both match. The first match in list order wins; a null list or no match gives
        ''' Nothing.
        ''' </summary>
        Public Shared Function GetItemForTypeAndTag(ByRef TAG_TO_MATCH As String, ByRef TYPE_TO_MATCH As Integer, ByRef LL As List(Of TopoPointConnectorContainer)) As TopoPointConnectorContainer
            If LL Is Nothing Then Return Nothing
            If TYPE_TO_MATCH >= 0 Then
                For Each LR In LL
                    If LR.TYPE = TYPE_TO_MATCH Then
                        If LR.ITEM_TAG = TAG_TO_MATCH Then
                            Return LR
                        End If
                    End If
                Next
            Else
                For Each LR In LL
                    If LR.ITEM_TAG = TAG_TO_MATCH Then
                        Return LR
                    End If
                Next
            End If
            Return Nothing
        End Function
        ''' <summary>
        ''' Writes a GENNAME element with ID "List" and one child per container, each given its
        ''' zero-based position as ID. A null list still writes the empty wrapper element.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of TopoPointConnectorContainer), Optional ByRef GENNAME As String = "TopoPointConnectorContainerList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")
            If Not L Is Nothing Then
                Dim COUNT As Integer = -1
                For Each M In L
                    COUNT += 1
                    M.WriteToXML(w, COUNT)
                Next
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' L is always replaced by a new list, even when wl has no matching nodes. Child nodes with
        ''' other names are ignored.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As XmlNodeList, ByRef L As List(Of TopoPointConnectorContainer))
            L = New List(Of DEEPEX2014.TopoPointConnectorContainer)
            For Each w As XmlNode In wl
                Select Case w.LocalName
                    Case "TopoPointConnectorContainer"
                        Dim p As New TopoPointConnectorContainer
                        p.ReadXML(w.ChildNodes)
                        L.Add(p)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' TYPE is written as its integer text so ReadXML can convert it back. Each connector is
        ''' written inside this element with its zero-based index as ID.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("TopoPointConnectorContainer")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("TYPE", TYPE)
            w.WriteElementString("ITEM_TAG", ITEM_TAG)
            w.WriteElementString("ITEM_NAME", ITEM_NAME)
            w.WriteElementString("SiteID", SiteID)

            Dim p As Integer = -1
            For Each M In Items
                p += 1
                M.WriteToXML(w, p)
            Next

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Parsed connectors are appended to the existing Items, so reading into a container that
        ''' already has items keeps the old ones. Elements not listed here are skipped.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As XmlNodeList)
            For Each w As XmlNode In wl
                Select Case w.LocalName
                    Case "TYPE" : TYPE = w.InnerText
                    Case "ITEM_TAG" : ITEM_TAG = w.InnerText
                    Case "ITEM_NAME" : ITEM_NAME = w.InnerText
                    Case "SiteID" : SiteID = w.InnerText
                    Case "TopoPointConnector"
                        Dim p As New TopoPointConnector
                        p.ReadXML(w.ChildNodes)
                        Items.Add(p)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Matches on both the measurement-set tag and the monitoring tag, returning the first such
        ''' connector or Nothing.
        ''' </summary>
        Public Function GetTopoConnectorFromMatch(ByRef MyT As TopoPointConnector) As TopoPointConnector
            If Items Is Nothing Then Return Nothing
            If Items.Count = 0 Then Return Nothing
            For Each T In Items
                If T.Tag_MeasurementSet = MyT.Tag_MeasurementSet And T.Tag_Monitoring = MyT.Tag_Monitoring Then
                    Return T
                End If
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns the zero-based position of the first connector whose two tags equal the given
        ''' ones, or -1 when none match or Items is empty.
        ''' </summary>
        Public Function GetTopoConnectorIndexFromMatch(ByRef Tag_MeasurementSet_To_Match As String, ByRef Tag_Monitoring_To_Match As String) As Integer
            If Items Is Nothing Then Return -1
            If Items.Count = 0 Then Return -1
            Dim i As Integer = -1
            For Each T In Items
                i += 1
                If T.Tag_MeasurementSet = Tag_MeasurementSet_To_Match And T.Tag_Monitoring = Tag_Monitoring_To_Match Then
                    Return i
                End If
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Returns an existing index when the tag pair is found. Otherwise it appends a new
        ''' connector with only the two tags set, leaving its name and coordinates at their
        ''' defaults, and returns its index, which is the new last position.
        ''' </summary>
        Public Function GetTopoConnectorIndexFromMatchOrAdd(ByRef Tag_MeasurementSet_To_Match As String, ByRef Tag_Monitoring_To_Match As String) As Integer
            Dim i As Integer = -1
            i = GetTopoConnectorIndexFromMatch(Tag_MeasurementSet_To_Match, Tag_Monitoring_To_Match)
            If i >= 0 Then Return i
            Dim T As New TopoPointConnector
            T.Tag_MeasurementSet = Tag_MeasurementSet_To_Match
            T.Tag_Monitoring = Tag_Monitoring_To_Match
            Items.Add(T)
            Return Items.Count - 1
        End Function
    End Class
    Public Class TopoPointConnector
        ''' <summary>
        ''' The two tag fields are typed Object, but after ReadXML they hold the element text as
        ''' strings.
        ''' </summary>
        Public Tag_Monitoring As Object
        Public Tag_MeasurementSet As Object
        Public Name As String
        Public x As Double
        Public y As Double
        Public z As Double
        ''' <summary>
        ''' Builds a new list of cloned connectors in the same order; a null input gives Nothing
        ''' rather than an empty list.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of TopoPointConnector)) As List(Of TopoPointConnector)
            If L Is Nothing Then Return Nothing
            Dim LN As New List(Of TopoPointConnector)
            For Each LR In L
                LN.Add(LR.clone)
            Next
            Return LN
        End Function
        Public Function clone() As TopoPointConnector
            Dim n As New TopoPointConnector
            n.Tag_MeasurementSet = Me.Tag_MeasurementSet
            n.Tag_Monitoring = Me.Tag_Monitoring
            n.Name = Me.Name
            n.x = Me.x
            n.y = Me.y
            n.z = Me.z
            Return n
        End Function
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of TopoPointConnector), Optional ByRef GENNAME As String = "TopoPointConnectorList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")
            If Not L Is Nothing Then
                Dim COUNT As Integer = -1
                For Each M In L
                    COUNT += 1
                    M.WriteToXML(w, COUNT)
                Next
            End If
            w.WriteEndElement()
        End Sub
        Public Shared Sub ReadXMLlist(ByRef wl As XmlNodeList, ByRef L As List(Of TopoPointConnector))
            L = New List(Of DEEPEX2014.TopoPointConnector)
            For Each w As XmlNode In wl
                Select Case w.LocalName
                    Case "TopoPointConnector"
                        Dim p As New TopoPointConnector
                        p.ReadXML(w.ChildNodes)
                        L.Add(p)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' The coordinates and tags are converted to text by the implicit conversions of the XML
        ''' writer call, and ReadXML converts the text back when it assigns the fields.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("TopoPointConnector")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("Tag_Monitoring", Tag_Monitoring)
            w.WriteElementString("Tag_MeasurementSet", Tag_MeasurementSet)
            w.WriteElementString("x", x)
            w.WriteElementString("y", y)
            w.WriteElementString("z", z)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Each recognised child element sets one field; x, y and z are converted from text to
        ''' Double on assignment.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As XmlNodeList)
            For Each w As XmlNode In wl
                Select Case w.LocalName
                    Case "Tag_Monitoring" : Tag_Monitoring = w.InnerText
                    Case "Tag_MeasurementSet" : Tag_MeasurementSet = w.InnerText
                    Case "Name" : Name = w.InnerText
                    Case "x" : x = w.InnerText
                    Case "y" : y = w.InnerText
                    Case "z" : z = w.InnerText
                End Select
            Next
        End Sub
    End Class
End Module
End Namespace
