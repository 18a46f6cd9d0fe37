' Two timeline helpers. One stamps each anchor and strut with the type of its latest construction
' event up to a date, or 0 if it has none. The other is a tagged tunnel section between two
' positions, saved and loaded as XML lists together with the shared tag counter.
Namespace DEEPEX2014
Module MOD_ConstructionTimeEvents
    ''' <summary>
    ''' It's common place to project timelines for safety issues for instance at project related to
    ''' tunnel construction / earthwokr stability
    ''' This class serves tools needed for this stuff
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ConstructionTimeLineTools
        ''' <summary>
        ''' Sets the TimeLineActiveState for all items based on most recent construction event up to the given DATE
        ''' </summary>
        ''' <param name="P3"></param>
        ''' <param name="MyDate"></param>
        ''' <remarks></remarks>
        Public Shared Sub SetTimeLineStatusAtSelectedDateForAllItems(ByRef P3 As Project3D_Deep, ByRef MyDate As DateTime)
            ' Never assigned, so it keeps the default Date (1 January of year 1) and the query
            ' covers everything up to MyDate.
            Dim dateofStartr As Date
            For Each A As Anchor3D In P3.Anchors3D

                ' Reset first so an anchor with no event up to MyDate ends at 0, not a value left
                ' from an earlier date.
                A.TimeLineActiveState = 0
                Dim EVS As List(Of DeepEx2.TimeEvents.ConstructionTimeEvent) = P3.ConstructionEvents.GetEventsByObject(dateofStartr, MyDate, A.Tag)
                If EVS IsNot Nothing Then
                    If EVS.Count > 0 Then
                        ' The last element of the returned list decides; event types 1 then 3 give
                        ' 3.
                        A.TimeLineActiveState = EVS(EVS.Count - 1).EventType
                    End If
                End If

            Next
            ' Struts follow the same reset-then-last-event rule, matched by their own Tag.
            For Each S As Strut3DD In P3.Struts3D
                S.TimeLineActiveState = 0
                Dim EVS As List(Of DeepEx2.TimeEvents.ConstructionTimeEvent) = P3.ConstructionEvents.GetEventsByObject(dateofStartr, MyDate, S.Tag)
                If EVS IsNot Nothing Then
                    If EVS.Count > 0 Then
                        S.TimeLineActiveState = EVS(EVS.Count - 1).EventType
                    End If
                End If
            Next


        End Sub
    End Class
End Module

''' <summary>
''' a tunnel construction divides the tunnel into multiple alignments
''' tunnel time events identofies all sections where tunnel by milestone is available for construction
''' </summary>
''' <remarks></remarks>
Public Module MOD_TunnelTimeEvents
    Public Class TunnelTimeEvent
        ''' <summary>
        ''' Shared by all instances and written with every saved list, so tags count across the
        ''' program, not per list.
        ''' </summary>
        Public Shared COUNTER_NEXT_TAG As Integer
        Public TAG As String
        Public POS1 As Double
        Public POS2 As Double
        Public TUNNEL_TAG As String
        Public ITEM_LINE_TAG As String
        Public Sub New(Optional ByVal SetTag As Boolean = False)
            If SetTag Then

                ' Incremented before use: a counter of 5 yields "TIMETUN_6". With False, TAG stays
                ' Nothing.
                COUNTER_NEXT_TAG = COUNTER_NEXT_TAG + 1
                TAG = "TIMETUN_" & COUNTER_NEXT_TAG
            End If

        End Sub

        Public Function Clone() As TunnelTimeEvent
            ' False leaves the counter alone; the copy then takes the same TAG as the original.
            Dim cln As New TunnelTimeEvent(False)
            cln.TAG = Me.TAG
            cln.POS1 = Me.POS1
            cln.POS2 = Me.POS2
            cln.TUNNEL_TAG = Me.TUNNEL_TAG
            cln.ITEM_LINE_TAG = Me.ITEM_LINE_TAG
            Return cln
        End Function

        Public Shared Sub WriteXMLlist(ByRef w As System.Xml.XmlWriter, ByRef L As List(Of TunnelTimeEvent),
                                  ByRef ID As String,
                                  Optional ByRef GENNAME As String = "TunnelTimeEvents")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("COUNTER_NEXT_TAG", COUNTER_NEXT_TAG)
            ' Starting at -1 gives the first item ID 0; IDs are list positions and ReadXML does
            ' not read them.
            Dim I As Integer = -1
            For Each AMD As TunnelTimeEvent In L
                I = I + 1
                AMD.WriteToXML(w, I, "TunnelTimeEvent")
            Next
            w.WriteEndElement()
        End Sub
        Public Shared Sub ReadXMLlist(ByRef x As System.Xml.XmlNodeList, ByRef L As List(Of TunnelTimeEvent))

            ' Replaces the caller's list; x should be the child nodes of a list element, and
            ' unknown names are skipped.
            L = New List(Of TunnelTimeEvent)
            For Each e As System.Xml.XmlNode In x
                Select Case e.LocalName
                    Case "COUNTER_NEXT_TAG"
                        ' Restores the saved counter so tags made after loading continue from it.
                        COUNTER_NEXT_TAG = e.InnerText
                    Case "TunnelTimeEvent"

                        ' False keeps loading from advancing the counter; TAG comes from the file.
                        Dim ANC As TunnelTimeEvent = New TunnelTimeEvent(False)
                        ANC.ReadXML(e.ChildNodes)
                        L.Add(ANC)
                End Select

            Next
        End Sub

        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "TunnelTimeEvent")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("TAG", TAG)
            ' Doubles become element text by implicit conversion and are parsed back the same way.
            w.WriteElementString("POS1", POS1)
            w.WriteElementString("POS2", POS2)
            w.WriteElementString("TUNNEL_TAG", TUNNEL_TAG)
            w.WriteElementString("ITEM_LINE_TAG", ITEM_LINE_TAG)
            w.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef l As System.Xml.XmlNodeList)
            ' A field whose element is missing keeps its current value, empty or 0 on a fresh
            ' instance.
            For Each e As System.Xml.XmlNode In l
                Select Case e.LocalName
                    Case "TAG"
                        TAG = e.InnerText
                    Case "POS1"
                        POS1 = e.InnerText
                    Case "POS2"
                        POS2 = e.InnerText
                    Case "TUNNEL_TAG"
                        TUNNEL_TAG = e.InnerText
                    Case "ITEM_LINE_TAG"
                        ITEM_LINE_TAG = e.InnerText

                End Select
            Next
        End Sub

    End Class
End Module
End Namespace
