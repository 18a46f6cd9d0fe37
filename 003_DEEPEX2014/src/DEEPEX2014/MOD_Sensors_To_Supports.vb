' Links monitoring sensors to excavation support items (anchors, struts, wale segments,
' structures, tunnel items and 2D walls or supports) and stores those links as XML. A
' SensorToSupportConnector names one support item by type code, tag, name and site, and holds a
' list of SensorLocationConnection entries, each giving a sensor tag, channel, location node and
' factor. Writing goes from the connector list to each connector, then to its connection list and
' each connection's node; reading follows the same nesting and builds new objects from matching
' child elements. Clone makes deep copies, so an edited copy does not share connection lists or
' nodes with its source.
Option Explicit On
Imports DeepExLink
Namespace DEEPEX2014
Public Module MOD_Sensors_To_Supports
    ''' <summary>
    ''' TYPE holds one of the TYPE_ codes, with codes below 1000 for the support kinds and codes
    ''' from 1000 up for the 2D kinds; CALC_TYPE holds one of the CALC_TYPE_ codes and is only
    ''' stored and copied in this module.
    ''' </summary>
    Public Class SensorToSupportConnector
        Public TYPE As Integer
        Public Const TYPE_ANCHOR As Integer = 0
        Public Const TYPE_STRUT As Integer = 1
        Public Const TYPE_WALESEG As Integer = 2
        Public Const TYPE_EXT_STRUCTURE As Integer = 3
        Public Const TYPE_TUNNEL_SEGMENT As Integer = 4
        '2D:
        Public Const TYPE_NOT_CONNECTED_2D As Integer = 1000
        Public Const TYPE_WALL_2D As Integer = 1001
        Public Const TYPE_SUPPORT_2D As Integer = 1002
        Public Const TYPE_WALLELEMENT As Integer = 1003
        Public Const TYPE_SUPPORTELEMENT As Integer = 1004
        Public Const TYPE_TUNNEL_INSTANCE As Integer = 1005
        Public ITEM_TAG As String
        Public ITEM_NAME As String
        Public SiteID As String
        Public SENSOR_CONNECT As List(Of SensorLocationConnection)
        Public CALC_TYPE As Integer
        Public Const CALC_TYPE_INDIVIDUAL As Integer = 0
        Public Const CALC_TYPE_AVERAGE As Integer = 1
        Public Const CALC_TYPE_PARTIAL_FACTOR As Integer = 2
        ''' <summary>
        ''' Starts with an empty connection list, so callers can Add entries without a null check.
        ''' </summary>
        Public Sub New()
            SENSOR_CONNECT = New List(Of SensorLocationConnection)
        End Sub
        ''' <summary>
        ''' SENSOR_CONNECT is deep copied through CloneList, which gives Nothing when the source
        ''' list is Nothing.
        ''' </summary>
        Public Function Clone() As SensorToSupportConnector
            Clone = New SensorToSupportConnector
            Clone.TYPE = Me.TYPE
            Clone.SiteID = Me.SiteID
            Clone.ITEM_NAME = Me.ITEM_NAME
            Clone.ITEM_TAG = Me.ITEM_TAG
            Clone.CALC_TYPE = Me.CALC_TYPE
            Clone.SENSOR_CONNECT = SensorLocationConnection.CloneList(SENSOR_CONNECT)
        End Function
        ''' <summary>
        ''' TYPE and CALC_TYPE are integers that are turned into text implicitly, so they read back
        ''' as digits.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("SensorToSupportConnector")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("TYPE", TYPE)
            w.WriteElementString("ITEM_TAG", ITEM_TAG)
            w.WriteElementString("SiteID", SiteID)
            w.WriteElementString("CALC_TYPE", CALC_TYPE)
            w.WriteElementString("ITEM_NAME", ITEM_NAME)
            Call SensorLocationConnection.WriteListToXML(w, SENSOR_CONNECT, "SENSOR_CONNECT", "List")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Matches child elements by local name in any order and ignores unknown names; any field
        ''' whose element is absent keeps its current value. Numeric fields are converted
        ''' implicitly, so non-numeric text throws InvalidCastException.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As System.Xml.XmlNodeList)
            For Each w As System.Xml.XmlNode In wl
                Select Case w.LocalName
                    Case "TYPE" : TYPE = w.InnerText
                    Case "ITEM_TAG" : ITEM_TAG = w.InnerText
                    Case "ITEM_NAME" : ITEM_NAME = w.InnerText
                    Case "SiteID" : SiteID = w.InnerText
                    Case "CALC_TYPE" : CALC_TYPE = w.InnerText
                    Case "SENSOR_CONNECT"
                        Call SensorLocationConnection.ReadXMLlist(w.ChildNodes, SENSOR_CONNECT)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Each item gets its zero-based position as its ID, so three connectors get IDs "0", "1"
        ''' and "2". A Nothing list still produces an empty wrapper element.
        ''' </summary>
        Public Shared Sub WriteListToXML(ByRef w As System.Xml.XmlWriter, ByRef L As List(Of SensorToSupportConnector), ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim ix As Integer = -1
            If L IsNot Nothing Then
                For Each A As SensorToSupportConnector In L
                    ix += 1
                    A.WriteToXML(w, ix)
                Next
            End If
            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Always replaces L with a new list, so any earlier contents are dropped, and only
        ''' SensorToSupportConnector children are read.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As System.Xml.XmlNodeList, ByRef L As List(Of SensorToSupportConnector))
            L = New List(Of SensorToSupportConnector)
            For Each w As System.Xml.XmlNode In wl
                Select Case w.LocalName
                    Case "SensorToSupportConnector"
                        Dim A As New SensorToSupportConnector
                        Call A.ReadXML(w.ChildNodes)
                        L.Add(A)
                End Select
            Next
        End Sub


        ''' <summary>
        ''' The code picks a prefix and then appends ITEM_NAME. For example, TYPE 1 with name "S1"
        ''' gives "Strut S1". Tunnel and 2D codes have no prefix, so they give the bare name.
        ''' </summary>
        Public Function GetDescription() As String
            GetDescription = ""
            Select Case TYPE
                Case TYPE_ANCHOR : GetDescription = "Ground anchor "
                Case TYPE_STRUT : GetDescription = "Strut "
                Case TYPE_WALESEG : GetDescription = "Wale segment "
                Case TYPE_EXT_STRUCTURE : GetDescription = "Structure "
            End Select
            GetDescription &= ITEM_NAME

        End Function
    End Class
    ''' <summary>
    ''' ChannelIndex starts at -1 and PartialFactor starts at 1.0 until they are set.
    ''' </summary>
    Public Class SensorLocationConnection
        Public SensorTag As String
        Public ChannelIndex As Integer = -1
        Public UseLocalSystem As Boolean
        Public N3 As New NodeDx
        Public PartialFactor As Double = 1.0
        ''' <summary>
        ''' N3 is copied field by field into the new NodeDx created by the initializer, so the clone
        ''' does not share the node object.
        ''' </summary>
        Public Function Clone() As SensorLocationConnection
            Clone = New SensorLocationConnection
            Clone.SensorTag = Me.SensorTag
            Clone.N3.x = Me.N3.x
            Clone.N3.y = Me.N3.y
            Clone.N3.z = Me.N3.z
            Clone.N3.Tag = Me.N3.Tag
            Clone.N3.Name = Me.N3.Name
            Clone.UseLocalSystem = Me.UseLocalSystem
            Clone.PartialFactor = Me.PartialFactor
            Clone.ChannelIndex = Me.ChannelIndex
        End Function
        ''' <summary>
        ''' Returns Nothing, which is the function's default value, when L is Nothing.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of SensorLocationConnection)) As List(Of SensorLocationConnection)
            If L Is Nothing Then
                Exit Function
            End If
            CloneList = New List(Of SensorLocationConnection)
            For Each A As SensorLocationConnection In L
                CloneList.Add(A.Clone)
            Next
        End Function
        ''' <summary>
        ''' UseLocalSystem is written as the text of the Boolean, and the location node is written
        ''' as a child element named "N3".
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("SensorLocationConnection")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("SensorTag", SensorTag)
            w.WriteElementString("UseLocalSystem", UseLocalSystem)
            w.WriteElementString("ChannelIndex", ChannelIndex)
            Call WriteNode3DXToXML(w, N3, "N3", "NodeDX")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' N3 is replaced with a fresh NodeDx before it is filled, so values from the old node do
        ''' not carry over into the read result.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As System.Xml.XmlNodeList)
            For Each w As System.Xml.XmlNode In wl
                Select Case w.LocalName
                    Case "SensorTag" : SensorTag = w.InnerText
                    Case "UseLocalSystem" : UseLocalSystem = w.InnerText
                    Case "ChannelIndex" : ChannelIndex = w.InnerText
                    Case "N3"
                        N3 = New NodeDx
                        Call ReadNode3DXFromXML(w, N3)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' IDs are zero-based positions, as in the connector list writer.
        ''' </summary>
        Public Shared Sub WriteListToXML(ByRef w As System.Xml.XmlWriter, ByRef L As List(Of SensorLocationConnection), ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim ix As Integer = -1
            If L IsNot Nothing Then
                For Each A As SensorLocationConnection In L
                    ix += 1
                    A.WriteToXML(w, ix)
                Next
                w.WriteEndElement()
            End If
        End Sub
        ''' <summary>
        ''' Replaces L with a new list, so earlier entries are lost, and only
        ''' SensorLocationConnection children are read.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As System.Xml.XmlNodeList, ByRef L As List(Of SensorLocationConnection))
            L = New List(Of SensorLocationConnection)
            For Each w As System.Xml.XmlNode In wl
                Select Case w.LocalName
                    Case "SensorLocationConnection"
                        Dim A As New SensorLocationConnection
                        Call A.ReadXML(w.ChildNodes)
                        L.Add(A)
                End Select
            Next

        End Sub

    End Class
End Module
End Namespace
