' Serializes a list of non-helical pile sections to an indented XML string and rebuilds the list
' from such a string. Writing emits a root element with a Number count, followed by each section's
' own WriteToXML output. Reading finds the root NonHelicalSections element, clears the list, and
' creates one section per NonHelicalSection child from its SectionType code. Each new section then
' reads its own fields. The string methods catch every exception and return "" or False.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.XPath
Namespace DEEPEX2014
Module MOD_WriteReadNonHelicalPileSections
#Region "nonhelicalsections"

    ''' <summary>
    ''' Any failure while writing discards the partial output and yields an empty string instead of
    ''' raising.
    ''' </summary>
    Public Function writeNonHelicalSectionsXMLString(ByRef nonhelicalsections As List(Of Object)) As String
        Dim xml As StringBuilder = New StringBuilder
        Try
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = ChrW(9)
            settings.Encoding = New UTF8Encoding()

            Dim datawrite As XmlWriter = XmlWriter.Create(xml, settings)
            WriteNonHelicalsectionsToXML(datawrite, nonhelicalsections, "NonHelicalSections")

            datawrite.Flush()
            datawrite.Close()
        Catch ex As Exception
            Return ""
        End Try

        Return xml.ToString
    End Function
    ''' <summary>
    ''' Returns True when the root is absent, leaving NH as it was. An exception returns False but
    ''' can leave NH partly rebuilt, because the list is cleared before sections are added.
    ''' </summary>
    Public Function readNonHelicalSectionsXMLString(ByRef xml As String, ByRef NH As List(Of Object)) As Boolean

        Try
            Dim Reader As XmlReader
            Dim nodeList As XmlNodeList
            Reader = XmlReader.Create(New System.IO.StringReader(xml))

            Dim doc As New XmlDocument
            doc.Load(Reader)

            ' select the node
            nodeList = doc.SelectNodes("/NonHelicalSections")

            For Each node As XmlNode In nodeList


                Dim nodename As String = node.LocalName
                Select Case nodename

                    Case "NonHelicalSections"
                        ReadNonHelicalSectionsFromXML(node, NH)

                End Select
            Next

            Reader.Close()

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function
    Public Sub WriteNonHelicalsectionsToXML(ByRef X As XmlWriter, ByRef nonhelicalsections As List(Of Object), ByRef GENNAME As String)


        X.WriteStartElement(GENNAME)

        X.WriteAttributeString("ID", GENNAME)
        ' A Nothing list writes a Number of -1, which differs in the output from an empty list's
        ' 0.
        Dim NoWR As Integer = -1

        If nonhelicalsections IsNot Nothing Then
            NoWR = nonhelicalsections.Count
            X.WriteElementString("Number", NoWR)
            For i As Integer = 0 To NoWR - 1 Step 1
                nonhelicalsections.Item(i).WriteToXML(X, i)
            Next i

        Else
            X.WriteElementString("Number", NoWR)
        End If

        X.WriteEndElement()
    End Sub
    Public Sub ReadNonHelicalSectionsFromXML(ByRef xL As XmlNode, ByRef H As List(Of Object))
        Dim sectionType As Integer
        H.Clear()
        For Each node As XmlNode In xL.ChildNodes

            Dim nodename As String = node.LocalName
            Select Case nodename
                Case "Number"
                    ' The count is parsed but discarded; the rebuilt list's length comes from the
                    ' number of NonHelicalSection elements.
                    Dim temp As Integer = node.InnerText
                Case "NonHelicalSection"

                    For Each NODE2 As XmlNode In node.ChildNodes
                        Dim nodename2 As String = NODE2.LocalName
                        Select Case nodename2

                            Case "SectionType"
                                sectionType = CInt(NODE2.InnerText)
                        End Select
                    Next

                    ' Codes 0, 1, 2, 3, 4 and 8 each create a fresh section of the matching class,
                    ' which then fills itself from the whole element.
                    If sectionType = 0 Then
                        H.Add(New ConcreteCirSec("new"))
                    ElseIf sectionType = 2 Then
                        H.Add(New ConcreteOctaSec("new"))
                    ElseIf sectionType = 1 Then
                        H.Add(New ConcreteRecSec("new"))
                    ElseIf sectionType = 8 Then
                        H.Add(New ConcreteCirHoSec("new"))
                    ElseIf sectionType = 3 Then
                        H.Add(New SteelVarSec("new"))
                    ElseIf sectionType = 4 Then
                        H.Add(New TimberCirSec("new"))
                    End If
                    H.Item(H.Count - 1).ReadFromXML(node)

            End Select
        Next
    End Sub

#End Region

End Module
End Namespace
