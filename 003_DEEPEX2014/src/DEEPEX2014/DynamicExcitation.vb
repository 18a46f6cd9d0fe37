Namespace DEEPEX2014
Module DynamicExcitation

    Public Sub WriteTimeHistoriesToXML(ByRef x As Xml.XmlWriter, ByRef GENNAME As String)
        Dim iMult As Integer
        x.WriteStartElement(GENNAME)
        x.WriteAttributeString("ID", GENNAME)
        ' Number holds the last index, Count - 1, so three multipliers write 2.
        x.WriteElementString("Number", Project3D.TimeHistoryMultipliers.Count - 1)
        For iMult = 0 To Project3D.TimeHistoryMultipliers.Count - 1
            ' Each multiplier writes its own element and is given its list position.
            Project3D.TimeHistoryMultipliers(iMult).WriteToXML(x, iMult)
        Next
        x.WriteEndElement()
    End Sub

    Public Sub ReadTimeHistoriesFromXML(ByRef xL As Xml.XmlNode)
        Dim xNode As Xml.XmlNode
        ' Reading replaces the whole list rather than appending to it.
        Project3D.TimeHistoryMultipliers.Clear()
        For Each xNode In xL.ChildNodes
            Select Case xNode.LocalName
                Case "TimeHistory"
                    Project3D.TimeHistoryMultipliers.Add(New timeHistoryMultiplier)
                    ' The new entry is the last item, filled from this node; children with any
                    ' other name are ignored.
                    Project3D.TimeHistoryMultipliers(Project3D.TimeHistoryMultipliers.Count - 1).ReadFromXML(xNode)
            End Select
        Next
    End Sub
    Public Sub CreateDefault(ByRef timehistories As List(Of timeHistoryMultiplier))
        ' A default harmonic entry is added only when the list is empty.
        If (timehistories.Count = 0) Then
            timehistories.Add(New timeHistoryMultiplier("Harmonic,f=4Hz", 0))
        End If
    End Sub

End Module
End Namespace
