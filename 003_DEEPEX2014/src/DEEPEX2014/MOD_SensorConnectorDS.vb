' Keeps a list of sensor connectors, each tying one sensor collection to a support connection and
' a drawable graph, and saves and loads that list as XML. Lookups match a sensor collection by its
' TAG against the SensorTag of each connector's connections, and take the first match. The "or
' add" methods build a new connector with one connection when no match exists. A hit test on each
' connector's graph updates that graph's selection flag.
Imports System.Xml
Imports DEEPEX2014.MOD_TiltMeter
Namespace DEEPEX2014
Public Module MOD_SensorConnectorDS
    Public Class SensorConnectorDS
        Public Connectors As List(Of SensorConnector2D_Simple)


        Public Sub New()
            Connectors = New List(Of SensorConnector2D_Simple)
        End Sub

        ''' <summary>
        ''' One list, shared by every instance of the class and starting out empty.
        ''' </summary>
        Public Shared ShowResults As List(Of Integer) = New List(Of Integer)


        ''' <summary>
        ''' Writes an element named GENNAME with an ID attribute, and nests the connector list
        ''' inside it under the element name "Connectors".
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "SensorConnectorDS")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            SensorConnector2D_Simple.WriteXMLlist(w, Connectors, "Connectors")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Only a "Connectors" child is read. Passing the Connectors field ByRef lets ReadXMLlist
        ''' replace it, so any connectors held before the read are dropped. If there are several
        ''' "Connectors" elements, the last one wins.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As XmlNodeList)
            Dim gName As String
            For Each wn As XmlNode In wl
                gName = wn.LocalName
                Select Case gName
                    Case "Connectors"
                        Dim nl = wn.ChildNodes
                        SensorConnector2D_Simple.ReadXMLlist(nl, Connectors)
                End Select

            Next

        End Sub
        ''' <summary>
        ''' Returns the first connector that has any connection whose SensorTag equals s.TAG, or
        ''' Nothing when none does.
        ''' </summary>
        Public Function ReturnConnectorForMatchingSensor(ByRef s As SensorCollection) As MOD_SensorConnectorDS.SensorConnector2D_Simple
            If Connectors.Count = 0 Then Return Nothing
            For Each con As MOD_SensorConnectorDS.SensorConnector2D_Simple In Connectors
                For Each c As MOD_Sensors_To_Supports.SensorLocationConnection In con.Connect.SENSOR_CONNECT
                    If c.SensorTag = s.TAG Then
                        Return con
                    End If
                Next
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Uses the same first-match order as ReturnConnectorForMatchingSensor, so the position it
        ''' gives points at that same connector. It returns -1 when nothing matches.
        ''' </summary>
        Public Function ReturnConnectorIndexForMatchingSensor(ByRef s As SensorCollection) As Integer
            If Connectors.Count = 0 Then Return -1
            Dim idx As Integer = -1
            For Each con As MOD_SensorConnectorDS.SensorConnector2D_Simple In Connectors
                idx += 1
                For Each c As MOD_Sensors_To_Supports.SensorLocationConnection In con.Connect.SENSOR_CONNECT
                    If c.SensorTag = s.TAG Then
                        Return idx
                    End If
                Next
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Returns the existing connector for s. Otherwise it creates one, appends it to Connectors
        ''' and returns it.
        ''' </summary>
        Public Function ReturnConnectorOrAddForMatchingSensor(ByRef s As SensorCollection, ByRef OptSetCoord As Boolean, ByRef Xcur As Double, ByRef Ycur As Double) As MOD_SensorConnectorDS.SensorConnector2D_Simple

            Dim res As SensorConnector2D_Simple = ReturnConnectorForMatchingSensor(s)
            If res Is Nothing Then
                res = New SensorConnector2D_Simple()
                Dim idx As Integer = -1
                ' Exit For stops after the first channel, so a new connector gets at most one
                ' connection, with ChannelIndex 0. If s.Sensors is empty, the connector is added
                ' with no connections and a later lookup for the same tag will not find it.
                For Each c As SensorChannel In s.Sensors
                    idx += 1
                    Dim CON As DEEPEX2014.MOD_Sensors_To_Supports.SensorLocationConnection = New DEEPEX2014.MOD_Sensors_To_Supports.SensorLocationConnection()
                    CON.ChannelIndex = idx
                    CON.SensorTag = s.TAG
                    ' The coordinates are set in order of precedence: collection, then channel if
                    ' it has its own, then Xcur/Ycur for x and y only. For example, collection
                    ' (1,2,3), channel (4,5,6) and OptSetCoord with (7,8) give N3 = (7,8,6).
                    CON.N3.x = s.x
                    CON.N3.y = s.y
                    CON.N3.z = s.z
                    If c.HasCoordinates Then
                        CON.N3.x = c.x
                        CON.N3.y = c.y
                        CON.N3.z = c.z
                    End If
                    If OptSetCoord Then
                        CON.N3.x = Xcur
                        CON.N3.y = Ycur

                    End If
                    res.Connect.SENSOR_CONNECT.Add(CON)
                    Exit For
                Next
                Connectors.Add(res)
            End If
            Return res
        End Function
        ''' <summary>
        ''' Does the same as ReturnConnectorOrAddForMatchingSensor but returns a position in
        ''' Connectors instead of the object.
        ''' </summary>
        Public Function ReturnConnectorIndexOrAddForMatchingSensor(ByRef s As SensorCollection, ByRef OptSetCoord As Boolean, ByRef Xcur As Double, ByRef Ycur As Double) As Integer
            Dim res As SensorConnector2D_Simple = ReturnConnectorForMatchingSensor(s)
            If res Is Nothing Then
                res = New SensorConnector2D_Simple()
                Dim idx As Integer = -1
                For Each c As SensorChannel In s.Sensors
                    idx += 1
                    Dim CON As DEEPEX2014.MOD_Sensors_To_Supports.SensorLocationConnection = New DEEPEX2014.MOD_Sensors_To_Supports.SensorLocationConnection()
                    CON.ChannelIndex = idx
                    CON.SensorTag = s.TAG
                    CON.N3.x = s.x
                    CON.N3.y = s.y
                    CON.N3.z = s.z
                    If c.HasCoordinates Then
                        CON.N3.x = c.x
                        CON.N3.y = c.y
                        CON.N3.z = c.z
                    End If
                    If OptSetCoord Then
                        CON.N3.x = Xcur
                        CON.N3.y = Ycur

                    End If
                    res.Connect.SENSOR_CONNECT.Add(CON)
                    Exit For
                Next
                Connectors.Add(res)
                ' The new connector was just appended, so its index is the last one.
                Return Connectors.Count - 1
            Else
                ' This scans the list again to turn the found connector into its index.
                Dim resIdx As Integer = ReturnConnectorIndexForMatchingSensor(s)
                Return resIdx
            End If
        End Function
        ''' <summary>
        ''' Hit-tests the point (myx, MyY) against each connector graph's detection path and returns
        ''' the indices that were hit. For example, hits on connectors 0 and 2 out of three give {0,
        ''' 2}.
        ''' </summary>
        Public Function SensorConnectGraphContainedPathStatus(ByRef myx As Integer, ByRef MyY As Integer, Optional ByRef changeHasOccured As Boolean = False) As List(Of Integer)
            Dim res As List(Of Integer) = New List(Of Integer)()
            If Connectors.Count > 0 Then
                Dim idx As Integer = -1
                For Each sensorConnector As SensorConnector2D_Simple In Connectors
                    Dim MyGraph = sensorConnector.MyGraph
                    idx += 1
                    Dim isDetected As Boolean = MyGraph.MyDetectPath.IsDetected(myx, MyY)
                    If isDetected Then
                        res.Add(idx)
                    End If
                    ' changeHasOccured is only ever set to True here, never reset, so the caller
                    ' must start it at False. If the argument is omitted, the flag is lost.
                    If Not isDetected = MyGraph.MyDetectPath.IsSelected Then
                        changeHasOccured = True
                    End If
                    ' Selection follows the latest hit test, so a graph that is not hit is
                    ' deselected.
                    MyGraph.MyDetectPath.IsSelected = isDetected
                Next
            End If

            Return res
        End Function
    End Class
    ''' <summary>
    ''' Bundles a sensor-to-support connection set, the graph that draws it and a detection path.
    ''' </summary>
    Public Class SensorConnector2D_Simple
        Public Connect As MOD_Sensors_To_Supports.SensorToSupportConnector
        Public MyGraph As MOD_GraphContainer.GraphContainer
        Public MyDetect As MOD_NewDrawingFunctions.DetectionPath
        Public Sub New()
            Connect = New MOD_Sensors_To_Supports.SensorToSupportConnector()
            MyGraph = New MOD_GraphContainer.GraphContainer()
            MyDetect = New MOD_NewDrawingFunctions.DetectionPath()
        End Sub

        ''' <summary>
        ''' Each item is written with its position in the list (0, 1, 2, ...) as its ID attribute.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of SensorConnector2D_Simple), Optional ByRef GENNAME As String = "SensorConnector2D_SimpleList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")
            Dim IDX As Integer = -1
            For Each it As SensorConnector2D_Simple In L
                IDX += 1
                it.WriteToXML(w, IDX, "SensorConnector2D_Simple")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Replaces the caller's list with a new one, even when wl holds no matching nodes. Nodes
        ''' with other names are skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As XmlNodeList, ByRef L As List(Of SensorConnector2D_Simple))
            L = New List(Of SensorConnector2D_Simple)()
            For Each wn As XmlNode In wl
                Dim gName As String = wn.LocalName
                Select Case gName
                    Case "SensorConnector2D_Simple"
                        Dim N = New SensorConnector2D_Simple
                        Dim nl = wn.ChildNodes
                        N.ReadXML(nl)
                        L.Add(N)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' The connection set is written first and then the graph, each delegated to its own
        ''' writer.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "SensorConnector2D_Simple")

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Connect.WriteToXML(w, "Connector")
            MyGraph.WriteToXML(w, "GR", "MyGraph")

            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Recognises "SensorToSupportConnector" and "MyGraph" child elements and fills the already
        ''' constructed Connect and MyGraph objects. Other elements are ignored.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As XmlNodeList)
            Dim gName As String
            For Each wn As XmlNode In wl
                gName = wn.LocalName
                Select Case gName
                    Case "SensorToSupportConnector"
                        Dim nl = wn.ChildNodes
                        Me.Connect.ReadXML(nl)
                    Case "MyGraph"
                        Dim nl = wn.ChildNodes
                        Me.MyGraph.ReadXML(nl)
                End Select
            Next
        End Sub
    End Class
End Module
End Namespace
