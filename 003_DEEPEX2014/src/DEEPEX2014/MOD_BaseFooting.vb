' Holds a footing's Width and T, with a copy method and an XML round-trip. WriteToXML writes an
' element named by GENNAME, with an ID attribute and Width and T child elements. ReadXML takes
' those child nodes and fills the fields by matching local names.
Imports System.Xml
Namespace DEEPEX2014
Public Module MOD_BaseFooting

    Public Class BaseFooting
        Public Width As Double
        Public T As Double

        Public Function Clone() As BaseFooting
            Dim R As New BaseFooting
            R.Width = Me.Width
            R.T = Me.T

            Clone = R

        End Function

        Public Sub WriteToXML(ByRef w As XmlWriter, ByVal ID As String, Optional ByVal GENNAME As String = "BaseFooting")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)


            ' The Double values are turned into text implicitly, so the format depends on the
            ' current culture, just as CDbl does when reading.
            w.WriteElementString("Width", Width)
            w.WriteElementString("T", T)

            w.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef wn As XmlNodeList)


            Dim Name As String

            For Each xmlN As XmlNode In wn
                Name = xmlN.LocalName
                ' Unknown names are skipped, and a missing element leaves that field unchanged;
                ' non-numeric text makes CDbl throw.
                Select Case Name

                    Case "Width"

                        Me.Width = CDbl(xmlN.InnerText)
                    Case "T"
                        Me.T = CDbl(xmlN.InnerText)

                End Select
            Next


        End Sub
    End Class

End Module
End Namespace
