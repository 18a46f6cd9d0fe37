' Writes general soil code definitions through an XmlWriter. The array writer emits an item count
' and then hands each item to the single-item writer. That writer emits the scalar fields and
' three nested collections: soil code cases, pile resistance factor sets and AASHTO pile
' resistance factor sets. Each collection is a count followed by items written by their own
' writers.
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_SoilCodes

    Public Sub WriteGeneralSoilCodeArrayToXML(ByRef w As XmlWriter, ByRef G As List(Of General_SoilCode), ByRef GENNAME As String)

        w.WriteStartElement(GENNAME)
        w.WriteAttributeString("ID", "array")
        Dim i As Integer
        ' "Number" holds the last index, not the count: three items give 2, and a missing list
        ' gives -1, so readers add one.
        Dim n As Integer = -1
        If G IsNot Nothing Then n = G.Count - 1
        w.WriteElementString("Number", n)
        If n >= 0 Then
            For i = 0 To n Step +1
                ' The loop index becomes the item's ID attribute.
                WriteGeneralSoilCodeToXML(w, G(i), "General_SoilCode", i)
            Next i
        End If
        w.WriteEndElement()

    End Sub

    Public Sub WriteGeneralSoilCodeToXML(ByRef w As XmlWriter, ByRef S As General_SoilCode, ByRef GENNAME As String, ByRef ID As String)

        w.WriteStartElement(GENNAME)
        w.WriteAttributeString("ID", ID)
        w.WriteElementString("Name", S.Name)
        w.WriteElementString("HasAASHTOfefs", S.HasAASHTOdefs)
        w.WriteElementString("HasGeneralCodeMode", S.HasGeneralCodeMode)
        w.WriteElementString("GeneralCodeMode", S.GeneralCodeMode)
        Dim i As Integer
        Dim n As Integer = -1
        w.WriteStartElement("SoilCodeCases")
        w.WriteAttributeString("ID", "all")
        If S.S IsNot Nothing Then n = S.S.Count - 1
        w.WriteElementString("Cases", n)
        If n >= 0 Then
            For i = 0 To n Step +1
                WriteSoilCodeCaseToXML(w, S.S(i), i)
            Next i
        End If
        w.WriteEndElement()
        ' The reset stops the cases count from leaking into the pile count when PileR is Nothing.
        n = -1
        If S.PileR IsNot Nothing Then n = S.PileR.Count - 1
        w.WriteStartElement("PileResistanceFactorSet")
        w.WriteAttributeString("ID", "all")
        w.WriteElementString("Cases", n)
        If n >= 0 Then
            For i = 0 To n Step +1
                S.PileR(i).WriteToXML(w, i)
            Next i
        End If
        w.WriteEndElement()
        n = -1
        If S.PileR_AASHTO IsNot Nothing Then n = S.PileR_AASHTO.Count - 1
        w.WriteStartElement("PileResistanceFactorSetAASHTO")
        w.WriteAttributeString("ID", "all")
        w.WriteElementString("Cases", n)
        If n >= 0 Then
            For i = 0 To n Step +1
                S.PileR_AASHTO(i).WriteToXML(w, i)
            Next i
        End If
        w.WriteEndElement()
        ' This closes the GENNAME element opened at the start of the method.
        w.WriteEndElement()

    End Sub

End Module
End Namespace
