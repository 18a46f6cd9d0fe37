' Converts a ValriLix.TopoPointCollection to XML text and back by handing each call to
' DeepExLink.Utilities.XML. Each function makes exactly one call and returns its result unchanged.
Imports System.Xml.Serialization
Imports System.Xml

Namespace DEEPEX2014

Public Class DxLinkTopoPointWrapper

    Public Shared Function ExportToSingleLineXmlString(ByRef pointCollection As ValriLix.TopoPointCollection) As String
        Dim str As String
        str = DeepExLink.Utilities.XML.ExportToSingleLineXmlString(pointCollection)
        Return str
    End Function
    Public Shared Function ExportToXmlString(ByRef pointCollection As ValriLix.TopoPointCollection, ByVal omitDeclaration As Boolean) As String
        Dim str As String
        str = DeepExLink.Utilities.XML.ExportToXMLstring(pointCollection, omitDeclaration)
        Return str

    End Function

    Public Shared Function ImportFromXml(ByVal xmlString As String) As ValriLix.TopoPointCollection
        Dim pointCollection As ValriLix.TopoPointCollection
        ' The generic type argument tells the importer which type to build from the XML string.
        pointCollection = DeepExLink.Utilities.XML.ImportFromXMLString(Of ValriLix.TopoPointCollection)(xmlString)
        Return pointCollection
    End Function

End Class

End Namespace
