' Collects map points of interest, requests routes from Google, OpenStreet4U or the MapQuest web
' service, tallies service levels from those routes, and saves all of it to XML. GetRoute picks
' the provider. The MapQuest path builds a request, reads the JSON reply and turns it into a GMap
' route, or into lists of travel time and distance. Each TransportAvailabilityService owns a map
' point, its routes and its service levels; GenerateServiceLevelsFromRoutes rebuilds the levels
' from the routes' level numbers. Services and their routes are saved separately, and routes can
' only be reloaded after the services exist, because they are matched by tag.
Imports System.Net.Http
Imports System.IO
Imports System.Net
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports Newtonsoft.Json

Namespace DEEPEX2014
Public Module MOD_RoutingTransportation
#Region "Input Data"
    ''' <summary>
    ''' A named map location that keeps both geographic coordinates (LAT/LNG) and a 3D node (PT).
    ''' Only some of its fields take part in the XML round trip below.
    ''' </summary>
    Public Class PointOfInterest
        Public TYPE As Integer
        Public OWNER_TYPE As Integer
        Public OWNER_TAG As String
        Public NAME As String
        Public DESCRIBE As String
        Public LAT As Double
        Public LNG As Double
        ''' <summary>
        ''' Created up front so WriteToXML writes a PT element unless a caller sets this field to
        ''' Nothing.
        ''' </summary>
        Public PT As New MOD_RC_Slab.Node3D
        ''' <summary>
        ''' Defaults to ExistingType_Existing, so points read from XML without an ExistingType
        ''' element stay "existing".
        ''' </summary>
        Public ExistingType As Integer = ExistingType_Existing
        Public Const ExistingType_Existing = 0
        Public Const ExistingType_New = 1
        Public Function GetGMapPoint() As PointLatLng
            Return New PointLatLng With {.Lat = LAT, .Lng = LNG}
        End Function
#Region "XML input Output"
        ''' <summary>
        ''' Writes one wrapper element carrying the given ID, with a child for each point. Children
        ''' get IDs 0, 1, 2… from the list position. A Nothing list still produces an empty wrapper,
        ''' so the reader always finds the element.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of PointOfInterest), ByRef ID As String, Optional ByRef GENNAME As String = "PointOfInterestList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim a As Integer = -1
            If Not L Is Nothing Then
                For Each tc In L
                    a += 1
                    tc.WriteToXML(w, a, "PointOfInterest")
                Next
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Always replaces L with a new list, even when no matching child exists. Child IDs are
        ''' ignored and order is taken from document order.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of PointOfInterest))
            L = New List(Of PointOfInterest)
            For Each t As Xml.XmlNode In wn
                Select Case t.LocalName
                    Case "PointOfInterest"
                        Dim tc As New PointOfInterest
                        tc.ReadXML(t.ChildNodes)
                        L.Add(tc)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' TYPE, OWNER_TYPE and OWNER_TAG are not written here, so they are not restored by
        ''' ReadXML.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "PointOfInterest")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("NAME", NAME)
            w.WriteElementString("DESCRIBE", DESCRIBE)
            w.WriteElementString("LAT", LAT)
            w.WriteElementString("LNG", LNG)
            ' PT is skipped when it is Nothing. On reading, the freshly constructed node is then
            ' left as is.
            If PT IsNot Nothing Then
                MOD_XML.WriteNode3DToXML(w, PT, "PT", "PT")
            End If
            w.WriteElementString("ExistingType", ExistingType)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Only fields whose element is present are assigned; any other field keeps its current
        ''' value. The numeric fields rely on VB implicit conversion of InnerText.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each t As Xml.XmlNode In wn
                Select Case t.LocalName
                    Case "NAME" : NAME = t.InnerText
                    Case "DESCRIBE" : DESCRIBE = t.InnerText
                    Case "LAT" : LAT = t.InnerText
                    Case "LNG" : LNG = t.InnerText
                    Case "PT" : MOD_XML.ReadNode3DFromXML(t, PT)
                    Case "ExistingType" : ExistingType = t.InnerText
                End Select
            Next
        End Sub
#End Region
    End Class
#End Region
#Region "RoutingTransporation"
    ''' <summary>
    ''' Routing helpers. GetRoute dispatches on a source-type constant, and the two MapQuest
    ''' functions do the HTTP work and unit and time conversions themselves.
    ''' </summary>
    Class RoutingTransporation
        Public SOURCE_TYPE As Integer
        Public Const TYPE_OPENSTREET = 0
        Public Const TYPE_GOOGLE = 1
        Public Const TYPE_MapQuest = 2

        ''' <summary>
        ''' Shared settings visible to every caller. Of the keys, GetRoute reads only
        ''' GoogleMapsApiKey; MapQuest calls take their key from the api_key argument instead.
        ''' </summary>
        Public Shared transportationType As Integer
        Public Shared APIKEY As String = ""
        Public Shared MapQuestApiKey As String = "YOUR_MAPQUEST_API_KEY"
        Public Shared GoogleMapsApiKey As String = "YOUR_GOOGLE_MAPS_API_KEY"
        Public Shared OpenRouteService_ApiKey As String = "YOUR_OPENROUTESERVICE_API_KEY&start="
        ''' <summary>
        ''' Route-type codes used by GetRoute and mirrored by the local constants inside the
        ''' MapQuest functions, which must keep the same values.
        ''' </summary>
        Public Const TYPE_DRIVING_FASTEST = 0
        Public Const TYPE_DRIVING_SHORTEST = 1
        Public Const TYPE_WALKING = 2
        Public Const TYPE_BISYCLE = 3

        ''' <summary>
        ''' Returns a GMap route between two points, or Nothing for an unrecognised SOURCE_TYPE. For
        ''' Google, the shared key is copied into the provider before every call. For MapQuest,
        ''' UnitSystem values above 1 select the English unit code 1, and WalkMode picks walking,
        ''' otherwise fastest driving. myi and api_key are only read on the MapQuest branch.
        ''' </summary>
        Public Shared Function GetRoute(ByRef PT1 As Gmap.NET.PointLatLng, ByRef PT2 As Gmap.NET.PointLatLng, WalkMode As Boolean, ByRef SOURCE_TYPE As Integer, ByRef myi As MODprojectInfo.ProjectInformation, ByRef api_key As String) As GMap.NET.MapRoute
            Select Case SOURCE_TYPE
                Case TYPE_GOOGLE
                    GMapProviders.GoogleMap.ApiKey = GoogleMapsApiKey
                    Return GoogleMapProvider.Instance.GetRoute(PT1, PT2, False, WalkMode, 15)
                Case TYPE_OPENSTREET
                    Return OpenStreet4UMapProvider.Instance.GetRoute(PT1, PT2, False, WalkMode, 15)
                Case TYPE_MapQuest
                    ' Example: UnitSystem 2 gives U = 1, while UnitSystem 0 or 1 keeps U = 0.
                    Dim U As Integer = 0
                    If myi.UnitSystem > 1 Then U = 1
                    Dim mytype As Integer = TYPE_WALKING
                    If WalkMode = False Then mytype = TYPE_DRIVING_FASTEST
                    Return GenerateMapQuestapiRoutes(PT1, PT2, mytype, U, api_key)
            End Select
            Return Nothing
        End Function

        ''' <summary>
        ''' POSTs the start plus every end point to the MapQuest routematrix service and returns two
        ''' lists, [0] times and [1] distances. Each list has one entry per end point, in EndPoint
        ''' order. The times are not taken from the reply. They are computed from the returned
        ''' distance and a fixed divisor chosen by Route_Type.
        ''' </summary>
        Public Shared Function GenerateMapQuestapiMatrix(ByRef StartingPoint As PointLatLng, ByRef EndPoint As List(Of PointLatLng), ByRef Route_Type As Integer, ByRef Unit_ As Integer, ByRef api_key As String) As List(Of List(Of Double))
            'Driving type (Default: "fastest") Possible values are:
            '"fastest": Quickest travel time using shortest distance and highest speed roads.
            '"shortest" Shortest travel distance.
            '"pedestrian": Walking distance, with no regard to speed.
            '"bicycle": Cycling distance. Includes bike paths.
            Dim Route_TypeValue As String = ""
            ' Local copies of the class constants, with the same values, so the Select Case blocks
            ' below compare against these.
            Dim TYPE_DRIVING_FASTEST As Integer = 0
            Dim TYPE_DRIVING_SHORTEST As Integer = 1
            Dim TYPE_WALKING As Integer = 2
            Dim TYPE_BISYCLE As Integer = 3
            Dim Unit_Value As String = ""
            Dim Unit_METRIC As Integer = 0
            Dim Unit_ENGLISH As Integer = 1

            'build location list
            Dim locationlist As List(Of String) = New List(Of String)
            ' The start point is location 0, so reply arrays are offset by one from EndPoint
            ' indexes.
            locationlist.Add(StartingPoint.Lat & "," & StartingPoint.Lng)
            For sp As Integer = 0 To EndPoint.Count - 1
                locationlist.Add(EndPoint(sp).Lat & "," & EndPoint(sp).Lng)
            Next

            'route matrix option setting
            Dim Options As RoutingTransporation.MapQuestapiMatrixOptions = New RoutingTransporation.MapQuestapiMatrixOptions With {
                .allToAll = False,
                .manyToOne = False}
            'generate request items
            Dim Rroutematrix As RoutingTransporation.MapQuestapiMatrix = New RoutingTransporation.MapQuestapiMatrix With {
                .locations = locationlist,
                .options = Options}
            'request region
            Dim Stra As String = "https://www.mapquestapi.com/directions/v2/routematrix?key="
            Dim url As String = Stra + api_key

            ' serialize
            Dim jsondata As String = JsonConvert.SerializeObject(Rroutematrix)
            ' Sets TLS 1.2 for the whole process before the request is created. This affects every
            ' later ServicePointManager-based connection in the application.
            System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            ' create a request
            Dim request As HttpWebRequest = DirectCast(WebRequest.CreateHttp(url), HttpWebRequest)
            request.Method = "POST"

            ' turn our request string into a byte stream
            Dim postBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(jsondata)

            ' ContentLength must be set before GetRequestStream is opened, or the request cannot
            ' be sent with this body length.
            request.ContentLength = postBytes.Length

            Using requestStream As Stream = request.GetRequestStream()

                ' now send it
                requestStream.Write(postBytes, 0, postBytes.Length)

            End Using

            ' grab the response
            Dim httpResponseString As String = String.Empty
            ' GetResponse throws a WebException on HTTP error statuses, so failures propagate to
            ' the caller rather than yielding an empty matrix.
            Using response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)

                Using dataStream As Stream = response.GetResponseStream()

                    ' Open the stream using a StreamReader for easy access.
                    Using reader As StreamReader = New StreamReader(dataStream)

                        ' Read the content.
                        httpResponseString = reader.ReadToEnd()
                    End Using
                End Using

            End Using

            ' decode
            Dim matrixArray As New List(Of List(Of Double))
            ' Expects a JSON object with "time" and "distance" arrays at the top level. A reply
            ' without "distance" makes DistT Nothing, and the loop then fails.
            Dim T2 As Newtonsoft.Json.Linq.JToken = Newtonsoft.Json.Linq.JObject.Parse(httpResponseString)
            Dim TimeT As Newtonsoft.Json.Linq.JToken = T2.SelectToken("time")
            Dim DistT As Newtonsoft.Json.Linq.JToken = T2.SelectToken("distance")
            Dim ListTime As New List(Of Double)
            Dim ListDst As New List(Of Double)
            ' Starts at 1 to skip entry 0, which is the start point's distance to itself. Index tc
            ' in the reply matches EndPoint(tc - 1).
            For tc As Integer = 1 To EndPoint.Count
                Dim buff As Integer
                Select Case Unit_
                    Case Unit_METRIC
                        ' An unrecognised Unit_ adds nothing here, so the distance list would come
                        ' back shorter than the time list.
                        ListDst.Add(CDbl(DistT.Item(tc)))
                    Case Unit_ENGLISH
                        ' English results are multiplied by 1.609344. Example: 10 becomes
                        ' 16.09344.
                        ListDst.Add(CDbl(DistT.Item(tc)) * 1.609344)
                End Select
                ' The time uses the raw reply distance, not the converted value above. buff is an
                ' Integer, so the quotient is rounded to whole units. Example: fastest driving at
                ' distance 7 gives 7*3600/35 = 720.
                Select Case Route_Type
                    Case TYPE_DRIVING_FASTEST
                        buff = CDbl(DistT.Item(tc)) * 3600 / 35
                    Case TYPE_DRIVING_SHORTEST
                        buff = CDbl(DistT.Item(tc)) * 3600 / 40
                    Case TYPE_WALKING
                        buff = CDbl(DistT.Item(tc)) * 3600 / 2.8
                    Case TYPE_BISYCLE
                        buff = CDbl(DistT.Item(tc)) * 3600 / 12
                End Select
                ListTime.Add(buff)
            Next
            matrixArray.Add(ListTime)
            matrixArray.Add(ListDst)
            Return matrixArray
        End Function
        ''' <summary>
        ''' Gets a single route from the MapQuest directions service with a GET request. Its path is
        ''' the start point of every maneuver in the first leg. Duration is the API's own time for
        ''' fastest driving, and otherwise is computed from the leg distance. When the reply has no
        ''' legs, it returns a two-point route at the start point with Duration 0.
        ''' </summary>
        Public Shared Function GenerateMapQuestapiRoutes(ByRef StartingPoint As PointLatLng, ByRef EndPoint As PointLatLng, ByRef Route_Type As Integer, ByRef Unit_ As Integer, ByRef api_key As String) As GMap.NET.MapRoute
            'Driving type (Default: "fastest") Possible values are:
            '"fastest": Quickest travel time using shortest distance and highest speed roads.
            '"shortest" Shortest travel distance.
            '"pedestrian": Walking distance, with no regard to speed.
            '"bicycle": Cycling distance. Includes bike paths.
            Dim Route_TypeValue As String = ""
            ' Local mirrors of the class route-type constants, which must keep the same values.
            Dim TYPE_DRIVING_FASTEST As Integer = 0
            Dim TYPE_DRIVING_SHORTEST As Integer = 1
            Dim TYPE_WALKING As Integer = 2
            Dim TYPE_BISYCLE As Integer = 3
            Dim Unit_Value As String = ""
            Dim Unit_METRIC As Integer = 0
            Dim Unit_ENGLISH As Integer = 1
            Dim EmptyList As New List(Of Double)

            'build location list
            Dim locationlist As List(Of String) = New List(Of String)
            locationlist.Add(StartingPoint.Lat & "," & StartingPoint.Lng)
            locationlist.Add(EndPoint.Lat & "," & EndPoint.Lng)

            'select options
            Select Case Route_Type
                ' Maps the numeric route type to the service's routeType text. Any other value
                ' leaves an empty routeType in the URL.
                Case TYPE_DRIVING_FASTEST : Route_TypeValue = "fastest"
                Case TYPE_DRIVING_SHORTEST : Route_TypeValue = "shortest"
                Case TYPE_WALKING : Route_TypeValue = "pedestrian"
                Case TYPE_BISYCLE : Route_TypeValue = "bicycle"
            End Select
            ' Unit code 0 sends "m" and code 1 sends "k"; any other code sends an empty unit.
            Select Case Unit_
                Case Unit_METRIC : Unit_Value = "m"
                Case Unit_ENGLISH : Unit_Value = "k"
            End Select
            'API webrequest routing
            ' request
            Dim Stra As String = "https://www.mapquestapi.com/directions/v2/route?key="
            ' Coordinates are concatenated with VB's default number-to-string conversion. Reverse
            ' geocoding is turned off and timed conditions are avoided.
            Dim strb As String = "&from=" & StartingPoint.Lat & "," & StartingPoint.Lng & "&to=" & EndPoint.Lat & "," & EndPoint.Lng & "&unit=" & Unit_Value & "&routeType=" & Route_TypeValue & "&avoidTimedConditions=true&doReverseGeocode=false"
            Dim url As String = Stra + api_key + strb
            Dim downloadedString As Object
            Using WC As WebClient = New WebClient
                ' DownloadString throws on network or HTTP errors, so no fallback route is built
                ' in that case.
                downloadedString = WC.DownloadString(url)
            End Using
            Dim jsondataDecoded As Object = Newtonsoft.Json.Linq.JObject.Parse(downloadedString)
            Dim T2 As Newtonsoft.Json.Linq.JToken = Newtonsoft.Json.Linq.JObject.Parse(jsondataDecoded.ToString)
            ' Requires a "route" object containing a "legs" array. Otherwise T4 or T5 is Nothing
            ' and the next lines fail.
            Dim T4 As Newtonsoft.Json.Linq.JToken = T2.SelectToken("route")
            Dim T5 As Newtonsoft.Json.Linq.JToken = T4.SelectToken("legs")
            Dim mylegs As Newtonsoft.Json.Linq.JArray = T5
            Dim Time As Double
            If mylegs.Count > 0 Then
                Dim T6 As Newtonsoft.Json.Linq.JToken = T5.First
                ' The maneuvers array is read twice, as T13 for its count and through T4 for its
                ' items. Both refer to the same token.
                Dim T13 As Newtonsoft.Json.Linq.JArray = T6.SelectToken("maneuvers")
                Dim TotalRouteDistance As Double = T6.SelectToken("distance")
                T4 = T6.SelectToken("maneuvers")
                Dim rp As List(Of PointLatLng) = New List(Of PointLatLng)
                Dim p As PointLatLng = New PointLatLng
                Dim Lat As Double
                Dim Lng As Double
                ' One path point per maneuver, taken from its startPoint. The leg's end is
                ' included only if a maneuver starts there.
                For i As Integer = 0 To T13.Count - 1
                    Dim bufferpt As Newtonsoft.Json.Linq.JToken = T4(i).SelectToken("startPoint")
                    p.Lat = bufferpt.SelectToken("lat")
                    p.Lng = bufferpt.SelectToken("lng")
                    rp.Add(p)
                Next
                Select Case Unit_
                    Case Unit_METRIC
                        Select Case Route_Type
                            Case TYPE_DRIVING_FASTEST
                                ' Only fastest driving uses the service's reported leg time; every
                                ' other mode derives time from distance.
                                Time = T6.SelectToken("time")
                            Case TYPE_DRIVING_SHORTEST
                                ' Example: a leg distance of 10 on the shortest route gives
                                ' 10*3600/40 = 900.
                                Time = TotalRouteDistance * 3600 / 40
                            Case TYPE_WALKING
                                Time = TotalRouteDistance * 3600 / 2.8
                            Case TYPE_BISYCLE
                                Time = TotalRouteDistance * 3600 / 12
                        End Select

                    Case Unit_ENGLISH
                        Select Case Route_Type
                            Case TYPE_DRIVING_FASTEST
                                Time = T6.SelectToken("time")
                            Case TYPE_DRIVING_SHORTEST
                                ' Each English divisor is the metric one multiplied by 1.609344.
                                ' For example, 40*1.609344 = 64.37376, 2.8*1.609344 = 4.5061632
                                ' and 12*1.609344 = 19.312128.
                                Time = TotalRouteDistance * 3600 / 64.37376
                            Case TYPE_WALKING
                                Time = TotalRouteDistance * 3600 / 4.5061632
                            Case TYPE_BISYCLE
                                Time = TotalRouteDistance * 3600 / 19.312128
                        End Select
                End Select
                ' Route points come out in maneuver order. Time stays 0 when Unit_ or Route_Type
                ' matched no case.
                Dim myroute As GMap.NET.MapRoute = New GMap.NET.MapRoute(rp.ToArray, "StruvtureRouting")
                myroute.Duration = Time
                Return myroute
            Else
                ' No legs were returned, so a degenerate route made of the start point twice
                ' stands in, letting callers always get a non-Nothing route.
                Dim rp As List(Of PointLatLng) = New List(Of PointLatLng)
                rp.Add(StartingPoint)
                rp.Add(StartingPoint)
                Dim myroute As GMap.NET.MapRoute = New GMap.NET.MapRoute(rp, "StruvtureRouting")
                myroute.Duration = 0
                Return myroute
            End If
        End Function
        ''' <summary>
        ''' JSON body for the routematrix POST, serialised with lower-case property names through
        ''' JsonProperty.
        ''' </summary>
        Friend Class MapQuestapiMatrix
            <JsonProperty("locations")>
            Public Property locations As List(Of String)
            <JsonProperty("options")>
            Public Property options As MapQuestapiMatrixOptions
        End Class
        ''' <summary>
        ''' Matrix options; both flags are sent explicitly even when false.
        ''' </summary>
        Friend Class MapQuestapiMatrixOptions
            <JsonProperty("allToAll")>
            Public Property allToAll As Boolean
            <JsonProperty("manyToOne")>
            Public Property manyToOne As Boolean
        End Class
    End Class
#End Region
#Region "Transportation Availability Service Level"
    ''' <summary>
    ''' A transport source point with the population it serves, its computed routes and its
    ''' per-level tallies. It is identified by a TAG drawn from a shared counter.
    ''' </summary>
    Public Class TransportAvailabilityService
        Public OWNERTYPE As Integer
        Public TAG As String
        Public Const OWNERTYPE_EXTRUDED_STR = 0
        Public OWNERTAG As String
        Public OWNERINDEX As Integer
        Public PeopleServed As Double
        Public NewPeopleServed As Double
        Public ServiceLevels As New List(Of TransportAccessServiceLevel)
        Public MapRef As New PointOfInterest
        Public ShowRoute As Boolean = True
        Public MyRoutes As New List(Of TransportationMapRouteService)
        ''' <summary>
        ''' Shared across all instances. It starts at -1, so the first tag issued is "TRS_0".
        ''' </summary>
        Public Shared CounterNextTag As Integer = -1
        ''' <summary>
        ''' Pass False when the tag will be loaded from XML, so that no counter value is used up.
        ''' </summary>
        Sub New(ByVal OptSetTag As Boolean)
            If OptSetTag = True Then TAG = GetNextTag()
        End Sub
        ''' <summary>
        ''' Increments first, then formats. Example: with the counter at 4 this returns "TRS_5" and
        ''' leaves the counter at 5.
        ''' </summary>
        Public Shared Function GetNextTag() As String
            CounterNextTag += 1
            Return "TRS_" & CounterNextTag
        End Function
        Public Shared Sub resetTag()
            CounterNextTag = -1
        End Sub
        ''' <summary>
        ''' Linear search; returns the first entry whose TAG matches, or Nothing. With duplicate
        ''' tags, later entries are never returned.
        ''' </summary>
        Public Shared Function GetFromTag(ByRef MyTagToMatch As String, ByRef L As List(Of TransportAvailabilityService)) As TransportAvailabilityService
            For Each tc In L
                If tc.TAG = MyTagToMatch Then
                    Return tc
                End If
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Same search as GetFromTag but gives the zero-based position, or -1 when no tag matches.
        ''' </summary>
        Public Shared Function GetIndexFromTag(ByRef MyTagToMatch As String, ByRef L As List(Of TransportAvailabilityService)) As Integer
            Dim Index As Integer = -1
            For Each tc In L
                Index += 1
                If tc.TAG = MyTagToMatch Then
                    Return Index
                End If
            Next
            Return -1
        End Function
#Region "XML input Output"
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of TransportAvailabilityService), ByRef ID As String, Optional ByRef GENNAME As String = "TransportAvailabilityService")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim a As Integer = -1
            ' The counter is written before the items so the reader restores it before any item's
            ' ReadXML may need to issue a fallback tag.
            w.WriteElementString("CounterNextTag", CounterNextTag)
            If Not L Is Nothing Then
                For Each tc In L
                    a += 1
                    tc.WriteXML(w, a, "TransportAvailabilityService")
                Next
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Resets the counter to -1 and then restores it from the saved value. Tags issued for
        ''' untagged items continue after the saved ones.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of TransportAvailabilityService))
            L = New List(Of TransportAvailabilityService)
            CounterNextTag = -1
            For Each t As Xml.XmlNode In wn
                Select Case t.LocalName
                    Case "CounterNextTag" : CounterNextTag = t.InnerText
                    Case "TransportAvailabilityService"
                        Dim tc As New TransportAvailabilityService(False)

                        tc.ReadXML(t.ChildNodes)
                        L.Add(tc)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Writes the tag, ownership, populations, map point and service levels. MyRoutes and
        ''' ShowRoute are saved elsewhere (WriteRoutesXML) or not at all.
        ''' </summary>
        Public Sub WriteXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "TransportAvailabilityService")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("TAG", TAG)
            w.WriteElementString("OWNERTYPE", OWNERTYPE)
            w.WriteElementString("OWNERTAG", OWNERTAG)
            w.WriteElementString("OWNERINDEX", OWNERINDEX)
            w.WriteElementString("PeopleServed", PeopleServed)
            w.WriteElementString("NewPeopleServed", NewPeopleServed)
            MapRef.WriteToXML(w, "MapRef", "MapRef")
            Dim a As Integer = -1
            For Each tc In ServiceLevels
                a += 1
                tc.WriteToXML(w, a, "ServiceLevel")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears the service levels before reading. Each ServiceLevel without a stored Level gets
        ''' its 1-based position: for example, the third such element becomes Level 3. An empty TAG
        ''' afterwards is replaced from the shared counter.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            Dim buffA As Integer
            ServiceLevels.Clear()
            For Each t As Xml.XmlNode In wn
                Select Case t.LocalName
                    Case "TAG" : TAG = t.InnerText
                    Case "OWNERTYPE" : OWNERTYPE = t.InnerText
                    Case "OWNERTAG" : OWNERTAG = t.InnerText
                    Case "OWNERINDEX" : OWNERINDEX = t.InnerText
                    Case "PeopleServed" : PeopleServed = t.InnerText
                    Case "NewPeopleServed" : NewPeopleServed = t.InnerText
                    Case "MapRef" : MapRef.ReadXML(t.ChildNodes)
                    Case "ServiceLevel"
                        buffA += 1
                        Dim tc As New TransportAccessServiceLevel
                        tc.ReadXML(t.ChildNodes)
                        If tc.Level = 0 Then tc.Level = buffA
                        ServiceLevels.Add(tc)
                End Select
            Next
            If TAG = "" Then
                TAG = GetNextTag()
            End If
        End Sub
        ''' <summary>
        ''' Writes only each service's tag, map coordinates and routes, in list order. ReadRoutesXML
        ''' relies on this order when tags are missing.
        ''' </summary>
        Public Shared Sub WriteRoutesXML(ByRef w As Xml.XmlWriter, ByRef L As List(Of TransportAvailabilityService), ByRef ID As String, Optional ByRef GENNAME As String = "MyRoutes")
            Dim a As Integer = -1
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            If Not L Is Nothing Then
                For Each tc In L
                    a += 1
                    tc.WriteInduvidualRoute(w, a, "MyRoutes")
                Next
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Attaches saved routes to the services already loaded in P3.TransportSourcePoints. If the
        ''' counts match, an untagged entry takes the tag of the service at the same position. Each
        ''' entry then replaces the matching service's MyRoutes with a clone. Entries whose tag
        ''' matches no service are dropped.
        ''' </summary>
        Public Shared Sub ReadRoutesXML(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of TransportAvailabilityService), ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim RouteList As New List(Of TransportAvailabilityService)
            For Each t As Xml.XmlNode In wn
                Select Case t.LocalName
                    Case "MyRoutes"
                        Dim tc As New TransportAvailabilityService(False)
                        tc.ReadRouteXML(t.ChildNodes)
                        RouteList.Add(tc)
                End Select
            Next
            If RouteList.Count = P3.TransportSourcePoints.Count Then
                For tc = 0 To RouteList.Count - 1
                    If RouteList(tc).TAG = "" Then
                        RouteList(tc).TAG = P3.TransportSourcePoints(tc).TAG
                    End If
                Next
            End If

            For Each tc In RouteList
                Dim mb As TransportAvailabilityService = GetFromTag(tc.TAG, P3.TransportSourcePoints)
                If mb IsNot Nothing Then
                    mb.MyRoutes = tc.CloneRoutes
                End If
            Next
        End Sub
        ''' <summary>
        ''' The PointLat/PointLng values are written for reference. On reading they only fill the
        ''' temporary service's MapRef and are not copied to the target.
        ''' </summary>
        Public Sub WriteInduvidualRoute(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "MyRoutes")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim a As Integer = -1
            w.WriteElementString("TAG", TAG)
            w.WriteElementString("PointLat", MapRef.LAT)
            w.WriteElementString("PointLng", MapRef.LNG)
            For Each tc In MyRoutes
                a += 1
                tc.WriteToXML(w, a, "MyRoutes")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears existing routes first. The ar counter is kept but never read.
        ''' </summary>
        Public Sub ReadRouteXML(ByRef wn As Xml.XmlNodeList)
            MyRoutes.Clear()
            Dim ar As Integer = -1
            For Each t As Xml.XmlNode In wn
                ar += 1
                Select Case t.LocalName
                    Case "MyRoutes"
                        Dim tc As New TransportationMapRouteService
                        tc.ReadXML(t.ChildNodes)
                        MyRoutes.Add(tc)
                    Case "PointLat"
                        MapRef.LAT = t.InnerText
                    Case "PointLng"
                        MapRef.LNG = t.InnerText
                    Case "TAG"
                        TAG = t.InnerText
                End Select
            Next
        End Sub
#End Region
        ''' <summary>
        ''' Rebuilds ServiceLevels from scratch by grouping routes on MyServiceLevel. Every route's
        ''' level gets an entry, but only routes with a positive TotalTimeMin add this service's
        ''' whole PeopleServed and NewPeopleServed and count one access point. Example: two positive
        ''' routes at level 2 give level 2 twice PeopleServed and NumberOfAccessPoints 2.
        ''' </summary>
        Public Sub GenerateServiceLevelsFromRoutes()
            ServiceLevels.Clear()
            For Each tc In MyRoutes
                Dim addme As TransportAccessServiceLevel = ReturnAddServiceLevel(tc.MyServiceLevel)
                If tc.TotalTimeMin > 0 Then
                    addme.PeopleServed += PeopleServed
                    addme.NewPeopleServed += NewPeopleServed
                    addme.NumberOfAccessPoints += 1
                End If
            Next
        End Sub
        ''' <summary>
        ''' Find-or-create on Level. A new entry is appended, so list order follows the order in
        ''' which levels first appear.
        ''' </summary>
        Public Function ReturnAddServiceLevel(ByRef val As Integer) As TransportAccessServiceLevel
            For Each tc In ServiceLevels
                If tc.Level = val Then Return tc
            Next
            Dim buff As New TransportAccessServiceLevel
            buff.Level = val
            ServiceLevels.Add(buff)
            Return ServiceLevels(ServiceLevels.Count - 1)
        End Function
        ''' <summary>
        ''' Deep copy, with each route cloned, so the copy and the source never share route objects.
        ''' </summary>
        Public Function CloneRoutes() As List(Of TransportationMapRouteService)
            If MyRoutes Is Nothing Then Return Nothing
            Dim buff As New List(Of TransportationMapRouteService)
            For Each tc In MyRoutes
                buff.Add(tc.Clone)
            Next
            Return buff
        End Function
        ''' <summary>
        ''' Returns the 1-based position in ServiceLevels, not the Level field, of the first entry
        ''' with access points. An empty list gives 0 and no served entry gives Count+1. Example: [0
        ''' points, 3 points] gives 2.
        ''' </summary>
        Public Function ReturnBestLevelService() As Integer
            If ServiceLevels.Count = 0 Then Return 0
            For tc = 0 To ServiceLevels.Count - 1
                If ServiceLevels(tc).NumberOfAccessPoints > 0 Then
                    Return tc + 1
                End If
            Next
            Return ServiceLevels.Count + 1
        End Function
        ''' <summary>
        ''' Sums PeopleServed over the services. A Nothing list gives 0.
        ''' </summary>
        Public Shared Function ReturnTotalPopulation(ByRef L As List(Of TransportAvailabilityService)) As Double
            If L Is Nothing Then
                Return 0
            End If
            Dim buff As Double
            For Each tc In L
                buff += tc.PeopleServed
            Next
            Return buff
        End Function
    End Class
    ''' <summary>
    ''' One accessibility band: a time limit, access mode and display colour, plus tallies of access
    ''' points, population and annual benefit.
    ''' </summary>
    Public Class TransportAccessServiceLevel
        Public Name As String
        Public Level As Integer
        Public TimeLimitMin As Double = 5
        Public NumberOfAccessPoints As Integer = 0
        Public PeopleServed As Double
        Public NewPeopleServed As Double
        Public AccessMode As Integer = AccessMode_Walking
        Public Const AccessMode_Walking = 0
        Public Const AccessMode_CAR = 1
        Public Const AccessMode_BUS = 2
        Public MyColor As Color
        Public AnnualCostBenefit As Double
        Public AnnualCostBenefitTotal As Double
        Public NewAnnualCostBenefitTotal As Double
        Public Shared Function CloneList(ByRef L As List(Of TransportAccessServiceLevel))
            Dim buff As New List(Of TransportAccessServiceLevel)
            For Each tc In L
                buff.Add(tc.Clone)
            Next
            Return buff
        End Function
        ''' <summary>
        ''' Field-by-field copy. Color is a value type, so the copy shares no state with the
        ''' original.
        ''' </summary>
        Public Function Clone() As TransportAccessServiceLevel
            Dim NS As New TransportAccessServiceLevel
            NS.Name = Name
            NS.Level = Level
            NS.TimeLimitMin = TimeLimitMin
            NS.NumberOfAccessPoints = NumberOfAccessPoints
            NS.AccessMode = AccessMode
            NS.PeopleServed = PeopleServed
            NS.NewPeopleServed = NewPeopleServed
            NS.MyColor = MyColor
            NS.AnnualCostBenefit = AnnualCostBenefit
            NS.AnnualCostBenefitTotal = AnnualCostBenefitTotal
            NS.NewAnnualCostBenefitTotal = NewAnnualCostBenefitTotal
            Return NS
        End Function
        ''' <summary>
        ''' Four default bands at 5, 10, 15 and 20 minutes, numbered Level 1–4 in order, with
        ''' falling AnnualCostBenefit values.
        ''' </summary>
        Public Shared Function GenerateDefault() As List(Of TransportAccessServiceLevel)
            Dim buff As New List(Of TransportAccessServiceLevel)
            buff.Add(New TransportAccessServiceLevel With {.TimeLimitMin = 5, .Name = "Level 1", .Level = 1, .MyColor = Color.Green, .AnnualCostBenefit = 250})
            buff.Add(New TransportAccessServiceLevel With {.TimeLimitMin = 10, .Name = "Level 2", .Level = 2, .MyColor = Color.Blue, .AnnualCostBenefit = 150})
            buff.Add(New TransportAccessServiceLevel With {.TimeLimitMin = 15, .Name = "Level 3", .Level = 3, .MyColor = Color.Yellow, .AnnualCostBenefit = 100})
            buff.Add(New TransportAccessServiceLevel With {.TimeLimitMin = 20, .Name = "Level 4", .Level = 4, .MyColor = Color.Orange, .AnnualCostBenefit = 0})
            Return buff
        End Function
#Region "XML input Output"
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of TransportAccessServiceLevel), ByRef ID As String, Optional ByRef GENNAME As String = "TransportAccessServiceLevelList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim a As Integer = -1
            If Not L Is Nothing Then
                For Each tc In L
                    a += 1
                    tc.WriteToXML(w, a, "TransportAccessServiceLevel")
                Next
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Replaces L with a new list. An element without a stored Level gets its 1-based position
        ''' among the elements read.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of TransportAccessServiceLevel))
            L = New List(Of TransportAccessServiceLevel)
            Dim buffA As Integer
            For Each t As Xml.XmlNode In wn
                Select Case t.LocalName
                    Case "TransportAccessServiceLevel"
                        Dim tc As New TransportAccessServiceLevel
                        tc.ReadXML(t.ChildNodes)
                        buffA += 1
                        If tc.Level = 0 Then tc.Level = buffA
                        L.Add(tc)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' NewPeopleServed is not written, so it reads back as 0. The colour is stored as a single
        ''' ARGB integer.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "TransportAccessServiceLevel")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("NAME", Name)
            w.WriteElementString("TimeLimitMin", TimeLimitMin)
            w.WriteElementString("NumberOfAccessPoints", NumberOfAccessPoints)
            w.WriteElementString("AccessMode", AccessMode)
            w.WriteElementString("PeopleServed", PeopleServed)
            w.WriteElementString("Level", Level)
            w.WriteElementString("MyColor", MyColor.ToArgb)
            w.WriteElementString("AnnualCostBenefit", AnnualCostBenefit)
            w.WriteElementString("AnnualCostBenefitTotal", AnnualCostBenefitTotal)
            w.WriteElementString("NewAnnualCostBenefitTotal", NewAnnualCostBenefitTotal)
            w.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            Dim buffC As Integer
            For Each t As Xml.XmlNode In wn
                Select Case t.LocalName
                    Case "NAME" : Name = t.InnerText
                    Case "TimeLimitMin" : TimeLimitMin = t.InnerText
                    Case "NumberOfAccessPoints" : NumberOfAccessPoints = t.InnerText
                    Case "AccessMode" : AccessMode = t.InnerText
                    Case "PeopleServed" : PeopleServed = t.InnerText
                    Case "Level" : Level = t.InnerText
                    ' Accepts "MyColo" as well as "MyColor" when reading. The stored integer is
                    ' turned back into a colour with FromArgb.
                    Case "MyColor", "MyColo"
                        buffC = t.InnerText
                        MyColor = Color.FromArgb(buffC)
                    Case "AnnualCostBenefit" : AnnualCostBenefit = t.InnerText
                    Case "AnnualCostBenefitTotal" : AnnualCostBenefitTotal = t.InnerText
                    Case "NewAnnualCostBenefitTotal" : NewAnnualCostBenefitTotal = t.InnerText
                End Select
            Next
        End Sub
#End Region
        ''' <summary>
        ''' Produces one line per band, such as "1235 pop. served &lt;5 min., Cat: 1" for 1234.6
        ''' people, a 5-minute limit and level 1. An empty list returns Nothing.
        ''' </summary>
        Public Shared Function ReturnSummaryString(ByRef L As List(Of TransportAccessServiceLevel)) As String
            Dim buff As String
            For Each tc In L
                Dim newstring As String = Math.Round(tc.PeopleServed, 0) & " pop. served <" & tc.TimeLimitMin & " min., Cat: " & tc.Level
                buff &= newstring & vbNewLine
            Next
            Return buff
        End Function
        Public Shared Sub DrawSummaryString(ByRef g As Graphics, ByRef MyN As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As MODgraphs.GraphSetting)
            Dim MyString As String = ReturnSummaryString(P3.TransportServiceLevels)
            ' VB compares a Nothing string as equal to "", so an empty list also exits here.
            If MyString = "" Then Exit Sub
            ' Horizontal centre of the graph area: origin plus half the scaled X range.
            Dim X As Single = Xo + (MyG.ScaleX * (MyG.Xmax - MyG.Xmin) / 2)
            Using MySB As New SolidBrush(Color.FromArgb(235, Color.LightGray))
                Dim mysize As Drawing.SizeF = g.MeasureString(MyString, MOD_DrawDeepEX2D.MyFontLarge)
                ' Yo is ByRef, so the caller's vertical position moves down by the text height,
                ' even though drawing happens at the new Yo.
                Yo += mysize.Height
                MODgraphs.DrawCenterTextAt(g, MyString, MOD_DrawDeepEX2D.MyFontLarge, Brushes.Black, X, Yo, MySB)
            End Using
        End Sub
        ''' <summary>
        ''' Sums NewAnnualCostBenefitTotal over the bands. A Nothing list gives 0.
        ''' </summary>
        Public Shared Function ReturnTotalNewAnnualBenefit(ByRef L As List(Of TransportAccessServiceLevel)) As Double
            If L Is Nothing Then
                Return 0
            End If
            Dim buff As Double = 0
            For Each tc In L
                buff += tc.NewAnnualCostBenefitTotal
            Next
            Return buff
        End Function
    End Class
    ''' <summary>
    ''' One computed route for a service. It holds the service level the route reached, the GMap
    ''' route, matching screen points and the travel time in minutes.
    ''' </summary>
    Public Class TransportationMapRouteService
        Public MyServiceLevel As Integer
        Public MyRoute As GMap.NET.MapRoute
        Public mypoints As New List(Of PointF)
        Public TotalTimeMin As Double

        ''' <summary>
        ''' Copies the points into a new list and the route through MapRoute's copy constructor. A
        ''' Nothing route stays Nothing.
        ''' </summary>
        Public Function Clone() As TransportationMapRouteService
            Dim NR As New TransportationMapRouteService
            NR.MyServiceLevel = MyServiceLevel
            NR.mypoints.AddRange(mypoints)
            NR.TotalTimeMin = TotalTimeMin
            If MyRoute IsNot Nothing Then
                NR.MyRoute = New MapRoute(MyRoute)
            End If
            Return NR
        End Function

        ''' <summary>
        ''' Writes screen points as X/Y pairs, then route points as Lat/Lng pairs, all flat inside
        ''' one element. MyRoute must not be Nothing here. Duration is written but ReadXML does not
        ''' read it back.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "MyRoutes")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("MyServiceLevel", MyServiceLevel)
            For Each tc In mypoints
                w.WriteElementString("X", tc.X)
                w.WriteElementString("Y", tc.Y)
            Next
            For Each tc In MyRoute.Points
                w.WriteElementString("Lat", tc.Lat)
                w.WriteElementString("Lng", tc.Lng)
            Next
            w.WriteElementString("Duration", MyRoute.Duration)
            w.WriteElementString("TotalTimeMin", TotalTimeMin)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Collects the flat X/Y/Lat/Lng values and pairs them by index, driven by the X count.
        ''' Fewer Y, Lat or Lng values than X values makes indexing fail. Points are appended to
        ''' mypoints without clearing it.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            Dim Rlist As New List(Of PointLatLng)
            Dim Xlist As New List(Of Double)
            Dim Ylist As New List(Of Double)
            Dim LatList As New List(Of Double)
            Dim LngList As New List(Of Double)
            For Each t As Xml.XmlNode In wn
                Select Case t.LocalName
                    Case "MyServiceLevel" : MyServiceLevel = t.InnerText
                    Case "X" : Xlist.Add(t.InnerText)
                    Case "Y" : Ylist.Add(t.InnerText)
                    Case "Lat" : LatList.Add(t.InnerText)
                    Case "Lng" : LngList.Add(t.InnerText)
                    Case "TotalTimeMin" : TotalTimeMin = t.InnerText
                End Select
            Next
            For tc = 0 To Xlist.Count - 1
                mypoints.Add(New PointF(Xlist(tc), Ylist(tc)))
                Rlist.Add(New PointLatLng(LatList(tc), LngList(tc)))
            Next
            ' The rebuilt route is named "Route" and its Duration is left unset.
            MyRoute = New MapRoute(Rlist.ToArray(), "Route")
        End Sub
    End Class
#End Region
End Module
End Namespace
