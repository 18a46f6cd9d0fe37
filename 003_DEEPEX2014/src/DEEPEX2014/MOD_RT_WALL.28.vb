' Converts between XML strings and two of the wall's collections: footing piles, which are only
' read, and infill zones, which are both written and read. Each reader parses the whole string
' first and clears its list only after parsing succeeds, then rebuilds the list from matching
' child elements. Each item reads or writes its own element. Failures are reported through the
' return value instead of being thrown.
Imports System.Text
Imports System.Xml


Namespace DEEPEX2014
Partial Module MOD_RT_WALL

    Partial Public Class RT_Wall



        Public Function readXMLString(ByRef xml As String) As Boolean
            Try
                Dim reader As XmlReader = XmlReader.Create(New System.IO.StringReader(xml))
                Dim xmlDoc As XmlDocument = New XmlDocument()
                xmlDoc.Load(reader)

                ' Only a root element named FootingPiles matches. Any other root leaves Piles
                ' empty and still returns True.
                Dim XroNodes2 As XmlNodeList = xmlDoc.SelectNodes("/FootingPiles")
                ' Clearing happens after Load, so malformed XML leaves the existing piles
                ' untouched. An exception inside ReadFromXML leaves only the piles added before
                ' it.
                Me.Piles.Clear()
                For Each Node2In As XmlNode In XroNodes2
                    Select Case Node2In.LocalName
                        Case "FootingPiles"
                            For Each InNode As XmlNode In Node2In.ChildNodes
                                ' Child nodes with other names, including comments and whitespace,
                                ' are skipped silently.
                                Select Case InNode.LocalName

                                    Case "FootingPile"
                                        Dim pile As New MOD_Footings.FootingPile
                                        pile.ReadFromXML(InNode)
                                        Piles.Add(pile)

                                End Select
                            Next
                    End Select
                Next
                reader.Close()
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function


#Region "infillzone"

        Public Function WriteInfillZonesXMLstring() As String
            Dim Output As New StringBuilder
            Try
                Dim settings As New XmlWriterSettings()
                settings.Indent = True
                settings.IndentChars = vbTab
                settings.Encoding = New System.Text.UTF8Encoding


                Dim writer As XmlWriter = XmlWriter.Create(Output, settings)

                writer.WriteStartElement("InfillZones")
                ' Readers can compare this Version attribute to decide how to interpret older
                ' files.
                writer.WriteAttributeString("Version", MyVersion)


                For i As Integer = 0 To Me.InfillZones.Count - 1
                    ' The zone's list index is passed so each zone can number its own element.
                    Me.InfillZones(i).WriteToXML(writer, i)
                Next

                ' + Closing tag
                writer.WriteEndElement()


                'Flush and close
                writer.Flush()
                writer.Close()

            Catch ex As Exception
                ' An empty string signals failure to callers instead of an exception.
                Return ""
            End Try
            Return Output.ToString
        End Function

        Public Function readXMLStringInfillZones(ByRef xml As String) As Boolean
            Try
                Dim reader As XmlReader = XmlReader.Create(New System.IO.StringReader(xml))
                Dim xmlDoc As XmlDocument = New XmlDocument()
                xmlDoc.Load(reader)

                Dim XroNodes2 As XmlNodeList = xmlDoc.SelectNodes("/InfillZones")
                ' As with piles, the list is cleared only after parsing succeeds. An unmatched
                ' root yields an empty list and True.
                InfillZones.Clear()
                For Each Node2In As XmlNode In XroNodes2
                    Select Case Node2In.LocalName
                        Case "InfillZones"
                            For Each InNode As XmlNode In Node2In.ChildNodes
                                Select Case InNode.LocalName

                                    Case "InfillZone"
                                        Dim Spring As New MOD_QuayWallOptions.InfillZone
                                        ' Each zone reads from its element's child nodes rather
                                        ' than from the element itself.
                                        Spring.ReadXML(InNode.ChildNodes)
                                        InfillZones.Add(Spring)

                                End Select
                            Next
                    End Select
                Next
                reader.Close()
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function
#End Region


    End Class




End Module
End Namespace
