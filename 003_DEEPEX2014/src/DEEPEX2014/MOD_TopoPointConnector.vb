' Holds a display and storage setting set that ties one site's topographic measurement set to a
' colour, a direction choice and stored graphs. It can find the matching measurement set among
' loaded sites, write itself and lists of itself to XML, read them back, and copy itself. The
' lookup walks site id, then monitoring group tag, then measurement set tag, taking the site id
' from TopoContain and both tags from the connector passed in. Reading matches child elements by
' name, so their order in the file does not matter, and absent elements leave field defaults in
' place.
Imports DEEPEX2014
Imports System.Math
Imports System.Runtime.CompilerServices

Namespace DEEPEX2014
Public Module MOD_TopoPointConnector


    Public Class TopoPointConnectorDS
        Public TopoContain As New MOD_AlertHistory.TopoPointConnectorContainer

        Public BackColor As Integer

        ''' <summary>
        ''' Shared, so every instance and every clone sees one and the same list; the Result_
        ''' constants below are the codes 0 to 6.
        ''' </summary>
        Public Shared ShowResult As New List(Of Integer)
        Public Const Result_None As Integer = 0
        Public Const Result_DxDS As Integer = 1
        Public Const Result_Dxyz As Integer = 2
        Public Const Result_Dxy As Integer = 3
        Public Const Result_Dz As Integer = 4
        Public Const Result_Dx As Integer = 5
        Public Const Result_Dy As Integer = 6

        Public DirectionType As Integer = 0 'Donne la direction en fonction de la direction du Design Section, == this.DirectionDesignSection ou a tirer d'une direction propre au calcul =this.DirectionUser
        Public Const DirectionDesignSection As Integer = 0
        Public Const DirectionUser As Integer = 1
        Public Direction As Double
        Public OptionStoreData As Boolean

        Public MyGraphs As New List(Of MOD_GraphContainer.GraphContainer)
        Public StoreGraphs As Boolean = True


        ''' <summary>
        ''' Returns the first set whose site id, group tag and set tag all match, scanning in list
        ''' order. A group with the right tag but no matching set does not stop the search: later
        ''' groups and sites are still tried. Returns Nothing when nothing matches or the list is
        ''' empty.
        ''' </summary>
        Public Function ReturnTopoFromSites(ByRef MyS As List(Of MOD_InclinoViewer.Saite), ByRef P As MOD_AlertHistory.TopoPointConnector) As DeepEx2.Monitoring.TopoMeasurementSet

            For Each s In MyS
                If s.Id = Me.TopoContain.SiteID Then
                    For Each m In s.TopoMonitoringGroups
                        If m.Tag = P.Tag_Monitoring Then
                            For Each mes In m.Measurements
                                If mes.Tag = P.Tag_MeasurementSet Then
                                    Return mes
                                End If
                            Next
                        End If
                    Next
                End If
            Next


            Return Nothing
        End Function

        ''' <summary>
        ''' Wraps the single site in a one-element list so the same nested search applies.
        ''' </summary>
        Public Function ReturnTopoFromSites(ByRef MyS1 As MOD_InclinoViewer.Saite, ByRef P As MOD_AlertHistory.TopoPointConnector) As DeepEx2.Monitoring.TopoMeasurementSet
            Dim MyS As New List(Of MOD_InclinoViewer.Saite)
            MyS.Add(MyS1)
            Return ReturnTopoFromSites(MyS, P)

        End Function


#Region "XML SAVE"
        ''' <summary>
        ''' The ID goes out as an attribute; the fields follow as child elements, then the nested
        ''' container and the graph list.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "TopoPointConnectorDS")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            ' Values other than Direction become text through the current culture. Direction is
            ' written with the invariant culture so it reads back the same under any culture.
            w.WriteElementString("BackColor", Me.BackColor)
            w.WriteElementString("DirectionType", Me.DirectionType)
            w.WriteElementString("Direction", Me.Direction.ToString("R", System.Globalization.CultureInfo.InvariantCulture))
            w.WriteElementString("OptionStoreData", Me.OptionStoreData)
            w.WriteElementString("StoreGraphs", Me.StoreGraphs)
            Me.TopoContain.WriteToXML(w, "TopoContain")
            MOD_GraphContainer.GraphContainer.WriteXMLlist(w, Me.MyGraphs, "MyGraphs")
            w.WriteEndElement()
        End Sub
        Public Shared Sub WriteXMLlist(ByRef w As System.Xml.XmlWriter, ByRef L As List(Of TopoPointConnectorDS), ByRef ID As String, Optional ByRef GENNAME As String = "TopoPointConnectorList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            ' A Nothing list still writes the empty wrapper element, which reads back as an empty
            ' list.
            If L IsNot Nothing Then
                ' Starting at -1 gives the first item the ID "0", the second "1", and so on.
                Dim cpt As Integer = -1
                For Each i In L
                    cpt = cpt + 1
                    i.WriteToXML(w, cpt, "TopoPointConnectorDS")
                Next
            End If
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Elements with other names are skipped. Fields whose element is absent keep their
        ''' defaults, so StoreGraphs stays True.
        ''' </summary>
        Public Shared Sub ReadXML(ByRef wl As System.Xml.XmlNodeList, ByRef o As MOD_TopoPointConnector.TopoPointConnectorDS)
            For Each w As System.Xml.XmlNode In wl
                Select Case w.LocalName
                    Case "BackColor"
                        ' These assignments convert the text implicitly; text that is not a number
                        ' or Boolean raises an error.
                        o.BackColor = w.InnerText
                    Case "DirectionType"
                        o.DirectionType = w.InnerText
                    Case "Direction"
                        ' When the invariant parse fails, the implicit conversion uses the current
                        ' culture. For example, "1,5" fails the invariant Float parse but gives
                        ' 1.5 under a culture that uses a decimal comma, so files written that way
                        ' still load.
                        If Not Double.TryParse(w.InnerText, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, o.Direction) Then
                            o.Direction = w.InnerText
                        End If
                    Case "OptionStoreData"
                        o.OptionStoreData = w.InnerText
                    Case "StoreGraphs"
                        o.StoreGraphs = w.InnerText
                    Case "TopoPointConnectorContainer"
                        o.TopoContain.ReadXML(w.ChildNodes)
                    Case "MyGraphs"
                        MOD_GraphContainer.GraphContainer.ReadXMLlist(w.ChildNodes, o.MyGraphs)
                End Select
            Next
        End Sub

        Public Shared Sub ReadXMLlist(ByRef wl As System.Xml.XmlNodeList, ByRef L As List(Of TopoPointConnectorDS))
            ' ByRef, so the caller's variable receives the new list and any old contents are
            ' dropped.
            L = New List(Of TopoPointConnectorDS)
            For Each w As System.Xml.XmlNode In wl
                Select Case w.LocalName
                    Case "TopoPointConnectorDS"
                        Dim m As New TopoPointConnectorDS
                        MOD_TopoPointConnector.TopoPointConnectorDS.ReadXML(w.ChildNodes, m)
                        L.Add(m)

                End Select
            Next
        End Sub


#End Region
        ''' <summary>
        ''' Copies the scalar fields and clones the container. MyGraphs is not copied, so the clone
        ''' starts with an empty graph list, while ShowResult stays shared.
        ''' </summary>
        Public Function Clone() As TopoPointConnectorDS
            Dim C As New MOD_TopoPointConnector.TopoPointConnectorDS

            C.BackColor = BackColor
            C.Direction = Direction
            C.OptionStoreData = OptionStoreData
            C.DirectionType = DirectionType
            C.TopoContain = Me.TopoContain.Clone

            C.StoreGraphs = StoreGraphs
            Return C
        End Function

    End Class

End Module
End Namespace
