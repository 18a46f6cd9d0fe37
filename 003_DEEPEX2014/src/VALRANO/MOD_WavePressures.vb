' Moves wave-analysis settings between this class's members and XML text. WriteXMLstring builds a
' WaveAnalysisOptions root carrying a Version attribute, has WriteToXml fill it, and returns the
' text. readXMLString parses such text, finds WaveAnalysisSettings children of that root, and
' hands each one's child nodes to ReadXML. ReadXML copies each recognised element's inner text
' into the member of the same name. Reading only finds values when the settings sit in a
' WaveAnalysisSettings element directly under the root.
Imports DEEPEX2014.ModMain
Imports System.Xml
Imports System.IO

Namespace DEEPEX2014
Partial Module MOD_WavePressures
    Partial Public Class WaveAnalysisSettings


        'Wave height inputs informed by TAW 1990 (adapted from figure 3.6)
        'Wave height inputs informed by SPM 1984 (see Tables 3-2, 3-3, 3-4, 3-5 and Figure 3-19)

        'calculated L informed be SPM pg.2-21 Eq-2-36

        'Wave length informed by Nielsen 2009 (see pg.11-27 eq.11.8)


        'EuroTopEquation -2 fully plunging breaking wave (Goda 1973)
        'EuroTopEquation -1 breaking/plunging wave (Goda 1973)
        'EuroTopEquation 0, flat or composite slope 
        'EuroTopEquation 1, Ec. 4.9 and 4.10 model SWL > deck
        'EuroTopEquation 2, Ec. 4.14 and 4.15 model 2% exceedance (old version)
        'EuroTopEquation 3, Ec. 4.14 and Ec. 4.16 model 1.3% excessive
        'EuroTopEquation 4, Ec. 4.14
        'EuroTopEquation 5, Ec. 4.14

        'XML READ_WRITE read/write
        Public Sub ReadXML(ByRef x As XmlNodeList)
            ' Each child node is matched on its exact, case-sensitive LocalName, and its inner
            ' text is assigned to that member through implicit conversion. Names that match no
            ' Case, such as comments or unknown tags, are skipped. Members with no element keep
            ' their current values.
            Dim xx As XmlNode
            ' Assignments run in document order, so if an element name appears twice, the last
            ' occurrence wins. There is no Try here, so a failed conversion leaves this method at
            ' that node with earlier members already changed.
            For Each xx In x
                Select Case xx.LocalName
                    Case "DesignMethod"
                        DesignMethod = xx.InnerText
                    Case "DesignMethod_Seaward"
                        DesignMethod_Seaward = xx.InnerText
                    Case "LowWaveBaseAssumeUplift"
                        LowWaveBaseAssumeUplift = xx.InnerText
                    Case "LowWaveBaseUplift_UseLandwardValue"
                        LowWaveBaseUplift_UseLandwardValue = xx.InnerText
                    Case "BETA"
                        BETA = xx.InnerText
                    Case "Hdesign"
                        Hdesign = xx.InnerText
                    Case "Hdesign_Option"
                        Hdesign_Option = xx.InnerText
                    Case "Hs"
                        Hs = xx.InnerText
                    Case "Hsi"
                        Hsi = xx.InnerText
                    Case "H"
                        H = xx.InnerText
                    Case "ho"
                        ho = xx.InnerText
                    Case "H1_3"
                        H1_3 = xx.InnerText
                    Case "H1_10"
                        H1_10 = xx.InnerText
                    Case "k"
                        k = xx.InnerText
                    Case "Duration"
                        Duration = xx.InnerText
                    Case "Hmo"
                        Hmo = xx.InnerText
                    Case "Tp"
                        Tp = xx.InnerText
                    Case "T1_3"
                        T1_3 = xx.InnerText
                    Case "Tavg"
                        Tavg = xx.InnerText
                    Case "Tloc"
                        Tloc = xx.InnerText
                    Case "L"
                        L = xx.InnerText
                    Case "WaveLengthMethod"
                        WaveLengthMethod = xx.InnerText
                    Case "Side"
                        Side = xx.InnerText
                    Case "WaveType"
                        WaveType = xx.InnerText
                    Case "WaveTypeLeft"
                        WaveTypeLeft = xx.InnerText
                    Case "WaveTypeRight"
                        WaveTypeRight = xx.InnerText
                    Case "Goda_l1"
                        Goda_l1 = xx.InnerText
                    Case "Goda_l2"
                        Goda_l2 = xx.InnerText
                    Case "Goda_l3"
                        Goda_l3 = xx.InnerText
                    Case "BrokenTopOption"
                        BrokenTopOption = xx.InnerText
                    Case "RubbleMoundReductions"
                        RubbleMoundReductions = xx.InnerText
                    Case "UseLowWaveAdjustment"
                        UseLowWaveAdjustment = xx.InnerText
                    Case "lowWaveAdjust"
                        lowWaveAdjust = xx.InnerText
                    Case "Cr"
                        Cr = xx.InnerText
                    Case "EuroTopEquation"
                        EuroTopEquation = xx.InnerText
                    ' The element name is matched with a capital S in "ForeShore", so XML must
                    ' spell it exactly that way for InfluenceOfForeshore to be set.
                    Case "InfluenceOfForeShore"
                        InfluenceOfForeshore = xx.InnerText
                    Case "Cp"
                        Cp = xx.InnerText
                    Case "ASCE7_RISK_CATEGORY"
                        ASCE7_RISK_CATEGORY = xx.InnerText
                    Case "isASCEbreakingWave"
                        isASCEbreakingWave = xx.InnerText
                    Case "Surface_Rough_Describe"
                        Surface_Rough_Describe = xx.InnerText
                    Case "WaveRunUpMethod"
                        WaveRunUpMethod = xx.InnerText
                    Case "WaveRunUp_Rough_Equation"
                        WaveRunUp_Rough_Equation = xx.InnerText
                    Case "RoughnessCoefficientMethod"
                        RoughnessCoefficientMethod = xx.InnerText
                    Case "RoughnessUser"
                        RoughnessUser = xx.InnerText
                    Case "nPercentWaveRunup"
                        nPercentWaveRunup = xx.InnerText
                    Case "ArmorType"
                        ArmorType = xx.InnerText
                    Case "WaveRunup_ImpactEquation"
                        WaveRunup_ImpactEquation = xx.InnerText
                    Case "WaveRunup_MartinsMode"
                        WaveRunup_MartinsMode = xx.InnerText
                    Case "WaveRunup_MartinsMode_PulsatingPercent"
                        WaveRunup_MartinsMode_PulsatingPercent = xx.InnerText
                    ' The element name is compared exactly as spelled here, so the writer and any
                    ' hand-edited files must use this same spelling.
                    Case "WaveTranmissionMethod"
                        WaveTranmissionMethod = xx.InnerText
                    Case "WaveFlowThroughMethod"
                        WaveFlowThroughMethod = xx.InnerText
                    Case "WaveFlowThroughAdjustFactor"
                        WaveFlowThroughAdjustFactor = xx.InnerText
                    Case "WaveDamageAssesment"
                        WaveDamageAssesment = xx.InnerText
                    Case "WaveDamageAcceptablePercent"
                        WaveDamageAcceptablePercent = xx.InnerText
                    Case "WaveDamage_CPLuser"
                        WaveDamage_CPLuser = xx.InnerText
                    Case "WaveDamage_CPL_MODE"
                        WaveDamage_CPL_MODE = xx.InnerText
                    Case "WaveDamage_CsUser"
                        WaveDamage_CsUser = xx.InnerText
                    Case "WaveRunDownEquation"
                        WaveRunDownEquation = xx.InnerText
                    Case "WaveReflectionEquation"
                        WaveReflectionEquation = xx.InnerText
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Returns the whole settings document as text, or an empty string if anything throws, so
        ''' callers cannot tell a failure from empty output except by checking for "".
        ''' </summary>
        Public Function WriteXMLstring() As String
            Dim strb As New System.Text.StringBuilder
            Try
                Dim xmlset As New XmlWriterSettings
                xmlset.Indent = True
                ' ChrW(9) is the tab character, so each nesting level is indented by one tab.
                xmlset.IndentChars = ChrW(9)
                ' The writer targets a StringBuilder, so its output is a .NET string. This
                ' encoding object does not change the characters that end up in strb.
                xmlset.Encoding = New System.Text.UTF8Encoding
                Dim el As XmlWriter = XmlWriter.Create(strb, xmlset)
                el.WriteStartElement("WaveAnalysisOptions")
                ' The version tag is written for the record only, because readXMLString never
                ' reads or checks it.
                el.WriteAttributeString("Version", MyVersion)
                ' Whatever WriteToXml emits is nested inside the root element opened just above,
                ' which must be closed next for the document to be well formed.
                WriteToXml(el, "STAGE")
                el.WriteEndElement()
                ' Flush and Close push the buffered text into strb. Reading strb before this could
                ' return an incomplete document.
                el.Flush()
                el.Close()
            Catch ex As Exception
                ' Any text already in strb is discarded on failure.
                Return ""
            End Try
            Return strb.ToString
        End Function

        ''' <summary>
        ''' Returns True when the text parses and every matched value is assigned. The string is
        ''' passed ByRef but is never modified here.
        ''' </summary>
        Public Function readXMLString(ByRef xml As String) As Boolean

            Try
                Dim xmlFile As XmlReader
                ' A StringReader lets XmlReader parse the in-memory text as if it were a stream.
                xmlFile = XmlReader.Create(New StringReader(xml))
                Dim xmlnode As XmlNodeList
                Dim xmlDoc As XmlDocument = New XmlDocument()
                xmlDoc.Load(xmlFile)
                ' The absolute path only matches the document element, and only when it is named
                ' WaveAnalysisOptions. Any other root gives an empty list, so nothing is read and
                ' the function still returns True.
                xmlnode = xmlDoc.SelectNodes("/WaveAnalysisOptions")
                For Each xx As XmlNode In xmlnode
                    ' Only the WaveAnalysisOptions case can occur after the XPath filter, so this
                    ' Select just confirms the node name.
                    Select Case xx.LocalName
                        Case "WaveAnalysisOptions"
                            For Each x2 As XmlNode In xx.ChildNodes
                                Select Case x2.LocalName
                                    ' Each WaveAnalysisSettings child is passed to ReadXML in
                                    ' turn. With several of them, values from later blocks
                                    ' overwrite values from earlier ones.
                                    Case "WaveAnalysisSettings"
                                        Dim xvalues As XmlNodeList = x2.ChildNodes
                                        ReadXML(xvalues)
                                End Select
                            Next
                    End Select
                Next
                ' The reader is closed once the document has been fully loaded into xmlDoc and
                ' read.
                xmlFile.Close()

            Catch ex As Exception
                ' Malformed XML and failed conversions inside ReadXML both end here. Members
                ' assigned before the failure keep their new values, so the settings may be partly
                ' updated.
                Return False
            End Try
            Return True

        End Function
    End Class
End Module

End Namespace
