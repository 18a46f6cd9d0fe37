' Holds an area load tied to a wall by a perimeter tag and a segment tag, and handles deep
' copying, unit changes and XML storage for single loads and for lists of them. A list is written
' as one wrapper element whose children are the individual loads, and reading rebuilds the list
' from those children. ReturnFromMatchingTags picks the loads that belong to one wall segment.
Namespace DEEPEX2014
Public Module MOD_WallLoad3D
    Public Class WallAreaLoad3D
        Public WALLPERIMETER_TAG As String
        Public WALLSEGMENT_TAG As String
        Public Load As New AreaLoad
        Public Function Clone() As WallAreaLoad3D
            Dim O As New WallAreaLoad3D
            O.WALLPERIMETER_TAG = WALLPERIMETER_TAG
            O.WALLSEGMENT_TAG = WALLSEGMENT_TAG
            ' The load is cloned as well, so the copy and the original do not share one AreaLoad
            ' object.
            O.Load = Load.Clone
            Return O
        End Function
        Public Shared Function CloneList(ByRef L As List(Of WallAreaLoad3D)) As List(Of WallAreaLoad3D)
            Dim res As New List(Of WallAreaLoad3D)
            For Each L1 In L
                res.Add(L1.Clone())
            Next
            Return res
        End Function
        Public Sub ModifyUnits(ByVal u As UnitConversion, ByVal DoRound As Boolean)
            Load.ModifyUnits(u, DoRound)
        End Sub
        '_____________________
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef L As List(Of WallAreaLoad3D))
            'We are writing out of L()
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")
            ' COUNT starts at -1 and is raised before each write, so items get IDs from 0 upward;
            ' three loads are written with IDs "0", "1" and "2".
            Dim COUNT As Integer = -1
            For Each L1 In L
                COUNT += 1
                L1.WriteToXML(w, COUNT, "WallAreaLoad3D")
            Next
            w.WriteEndElement()
        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of WallAreaLoad3D))
            ' The list is cleared first, so it ends up holding only loads read from this node
            ' list; children with any other name are skipped.
            L.Clear()
            For Each xChild As Xml.XmlNode In wn
                Select Case xChild.LocalName
                    Case "WallAreaLoad3D"
                        Dim p As New WallAreaLoad3D
                        p.ReadXML(xChild.ChildNodes)
                        L.Add(p)
                End Select
            Next
        End Sub
        '__________________________________
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByVal ID As String, Optional GENNAME As String = "WallAreaLoad3D")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("WALLPERIMETER_TAG", WALLPERIMETER_TAG)
            w.WriteElementString("WALLSEGMENT_TAG", WALLSEGMENT_TAG)
            If (Load IsNot Nothing) Then
                Load.WriteToXml(w, "Load")
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Only fields whose element is present are set; any missing element leaves the current
        ''' value, such as the AreaLoad created with the object.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each xChild As Xml.XmlNode In wn
                Select Case xChild.LocalName
                    Case "WALLPERIMETER_TAG"
                        WALLPERIMETER_TAG = xChild.InnerText
                    Case "WALLSEGMENT_TAG"
                        WALLSEGMENT_TAG = xChild.InnerText
                    Case "AreaLoad"
                        Load = New AreaLoad
                        Load.ReadFromXML(xChild)
                End Select
            Next
        End Sub
        Public Shared Function ReturnFromMatchingTags(ByRef WP_TAG As String, ByRef WSEG_TAG As String, ByRef L As List(Of WallAreaLoad3D)) As List(Of WallAreaLoad3D)
            'This function returns all of the loads in L that match the specified
            'Wall Perimeter Tag and the Wall Segment Tag.
            Dim R As New List(Of WallAreaLoad3D)
            For Each L1 In L
                ' Both tags must match; the result holds the same instances as L, not clones, so
                ' editing them also changes L.
                If L1.WALLPERIMETER_TAG = WP_TAG And L1.WALLSEGMENT_TAG = WSEG_TAG Then
                    R.Add(L1)
                End If
            Next
            Return R
        End Function
    End Class
End Module
End Namespace
