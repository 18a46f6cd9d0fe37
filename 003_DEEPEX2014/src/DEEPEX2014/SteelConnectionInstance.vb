' Adds XML persistence and a text label for the connector to the connection class.
' writeSectionsToXMLString places the connection list, the shared tag counter and the deep
' calculator's data under one SteelConnections3D root. readXMLString clears the target list and
' resets the counter, reads the same parts back, then tags any instance still without one. Both
' stop errors: writing returns an empty string and reading returns False.
Imports System.Xml
Imports System.Text
Imports DeepEx2014.MOD_SteelConnectionDeep
Imports DeepEx2014.MOD_SteelConnectionData
Imports DeepEx2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_SteelConnectionInstance

    Partial Public Class SteelConnectionInstance

        ''' <summary>
        ''' For a plate, the label is "PL" plus D and tw rounded to RoundDX places and the unit
        ''' text, so D 12.346, tw 0.5 and RoundDX 2 give "PL12.35x0.5 (" + UnitD + ")".
        ''' </summary>
        Public Function ReturnStubConnectorDescription(ByRef MyI As MODprojectInfo.ProjectInformation) As String
            Select Case ConnectionBeamType
                Case SteelConnectionInstance.ConnectionBeamType_None
                    Return "N/A"
                Case SteelConnectionInstance.ConnectionBeamType_Plate
                    Return "PL" & Math.Round(ConnectorBeam.D, MyI.RoundDX) & "x" & Math.Round(ConnectorBeam.tw, MyI.RoundDX) &
                        " (" & MyI.UnitD & ")"
                Case SteelConnectionInstance.ConnectionBeamType_StubBeam, SteelConnectionInstance.ConnectionBeamType_StubBeamWithCoverPlate
                    Return ConnectorBeam.DES
                Case Else
                    Return "N/A"
            End Select
        End Function

        ''' <summary>
        ''' Any exception during writing makes the result an empty string rather than partial XML.
        ''' </summary>
        Public Shared Function writeSectionsToXMLString(ByRef T As List(Of SteelConnectionInstance)) As String

            Dim SB As New StringBuilder()

            Try

                Dim settings As XmlWriterSettings = New XmlWriterSettings()
                settings.Indent = True
                settings.IndentChars = vbTab
                settings.Encoding = New UTF8Encoding()
                Dim writer As XmlWriter = XmlWriter.Create(SB, settings)

                writer.WriteStartElement("SteelConnections3D")
                writer.WriteAttributeString("ID", "ALL")

                'Include Steel Connection Information
                WriteList(T, writer, "SteelConnectionInstanceList")
                ' Saving the counter lets tags issued after a reload continue past the saved value
                ' instead of starting again at 0.
                writer.WriteElementString("NextItemTagCounter", NextItemTagCounter)

                'Include the deep results
                SteelConnectionDeepCalculator.SaveToXML(writer, "ALL")
                writer.WriteEndElement()

                ' The writer must be flushed and closed before SB is read, or buffered content
                ' would be missing from the returned string.
                writer.Flush()
                writer.Close()

            Catch ex As Exception
                Return ""
            End Try

            Return SB.ToString

        End Function

        ''' <summary>
        ''' NH and the counter are reset before parsing, so a read that fails partway returns False
        ''' with NH empty or partly filled.
        ''' </summary>
        Public Shared Function readXMLString(ByRef xml As String, ByRef NH As List(Of SteelConnectionInstance)) As Boolean

            NH.Clear()
            NextItemTagCounter = -1

            Try

                Dim reader = XmlReader.Create(New IO.StringReader(xml))

                Dim nodes As System.Xml.XmlNodeList
                Dim xmlDoc = New System.Xml.XmlDocument
                xmlDoc.Load(reader)
                ' Only a SteelConnections3D root is used; its children are matched by local name,
                ' and unknown ones are skipped.
                nodes = xmlDoc.SelectNodes("/SteelConnections3D")

                For Each xn As XmlNode In nodes
                    Select Case xn.LocalName
                        Case "SteelConnections3D"
                            For Each XB As XmlNode In xn.ChildNodes
                                Select Case XB.LocalName
                                    Case "SteelConnectionInstanceList"
                                        ReadList(NH, XB.ChildNodes)
                                    Case "NextItemTagCounter"
                                        ' InnerText converts implicitly to Integer; non-numeric
                                        ' text throws, and the read returns False.
                                        NextItemTagCounter = XB.InnerText
                                    Case "SteelConnectionDeepOptimization"
                                        SteelConnectionDeepCalculator.ReadXML(XB.ChildNodes)
                                End Select
                            Next
                    End Select
                Next

                ' Runs after the whole document is parsed, so new tags continue from the restored
                ' counter rather than from -1.
                For Each V In NH
                    If V.TAG = "" Then V.TAG = GetNextTag()
                Next

                reader.Close()

            Catch ex As Exception
                Return False
            End Try

            Return True

        End Function


        ''' <summary>
        ''' Each instance gets an ID attribute counting from 1 in list order.
        ''' </summary>
        Public Shared Sub WriteList(ByRef C As List(Of SteelConnectionInstance), ByRef w As XmlWriter, ByRef GENNAME As String)

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "ALL")
            Dim N As Integer
            For Each V In C
                N = N + 1
                V.WriteToXML(w, N)
            Next
            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Clears C first, then builds one instance per SteelConnectionInstance child, ignoring
        ''' other element names.
        ''' </summary>
        Public Shared Sub ReadList(ByRef C As List(Of SteelConnectionInstance), ByRef wl As XmlNodeList)

            C.Clear()

            For Each xn As XmlNode In wl
                Select Case xn.LocalName
                    Case "SteelConnectionInstance"
                        Dim V As New SteelConnectionInstance
                        V.ReadXML(xn.ChildNodes)
                        C.Add(V)
                End Select
            Next

        End Sub

        ''' <summary>
        ''' TAG is not written here; instances read back without one get a new tag in readXMLString.
        ''' Results and check maxima are not saved.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)

            w.WriteStartElement("SteelConnectionInstance")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("NAME", NAME)
            w.WriteElementString("SECTION_TAG", SECTION_TAG)
            w.WriteElementString("WeldDesignation", WeldDesignation)

            w.WriteElementString("STRUT_TAG", STRUT_TAG)
            w.WriteElementString("STRUT_TAG_TYPE", STRUT_TAG_TYPE)

            w.WriteElementString("WALER_TAG", WALER_TAG)
            w.WriteElementString("Z", Z)
            w.WriteElementString("WebsAreNormal", WebsAreNormal)

            w.WriteElementString("StiffenerWeld", StiffenerWeld)
            w.WriteElementString("BaseWeld", BaseWeld)
            w.WriteElementString("BasePlateWeld", BasePlateWeld)


            w.WriteElementString("Stub_L", Stub_L)
            w.WriteElementString("Stub_C", Stub_C)

            w.WriteElementString("AngHOR", AngHOR)
            w.WriteElementString("AngVER", AngVER)
            w.WriteElementString("ConnectorWeld", ConnectorWeld)

            MOD_SteelConnectionData.Weld.WriteList(w, BasePlateWelds, "BasePlateWelds", "ALL")
            MOD_SteelConnectionData.Weld.WriteList(w, StrutWelds, "StrutWelds", "ALL")
            MOD_SteelConnectionData.Weld.WriteList(w, ConnectorWelds, "ConnectorWelds", "ALL")

            MOD_SteelConnectionData.SteelStiffener.WriteList(w, Stiffeners, "Stiffeners", "ALL")

            w.WriteElementString("ConnectionBeamType", ConnectionBeamType)

            WriteSteelBeamToXML(ConnectorBeam, w, "ConnectorBeam", "SteelBeamSection")

            w.WriteElementString("CoverPlateTag", CoverPlateTag)

            w.WriteElementString("ConsiderMoment", ConsiderMoment)

            w.WriteEndElement()

        End Sub


    End Class

End Module
End Namespace
