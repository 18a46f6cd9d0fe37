Imports VALRANO.ModMain
Imports System.Xml
Imports System.IO

Namespace VALRANO
Partial Module MOD_WavePressures
    Partial Public Class WaveAnalysisSettings
        ''' <summary>
        ''' Plain fields with no range checks. ReadXML only overwrites fields whose element is
        ''' present, so a reused object keeps its old values for anything a later file omits.
        ''' </summary>
        Public DesignMethod As Integer
        Public DesignMethod_Seaward As Integer
        Public LowWaveBaseAssumeUplift As Boolean
        Public LowWaveBaseUplift_UseLandwardValue As Boolean

        Public BETA As Double
        Public Hdesign As Double
        Public Hdesign_Option As Integer
        Public Hs As Double
        Public Hsi As Double

        'Wave height inputs informed by TAW 1990 (adapted from figure 3.6)
        Public H As Double
        Public ho As Double
        Public H1_3 As Double
        Public H1_10 As Double
        'Wave height inputs informed by SPM 1984 (see Tables 3-2, 3-3, 3-4, 3-5 and Figure 3-19)
        Public Hmo As Double 'significant wave height (avg of 1/3 of highest)
        Public k As Integer 'a number value that is selected based on which wave height value was specified (Table 3-2)

        'calculated L informed be SPM pg.2-21 Eq-2-36
        Public Duration As Double 'in hours
        Public Tp As Double 'wave period
        Public T1_3 As Double
        Public Tavg As Double
        Public Tloc As Double

        'Wave length informed by Nielsen 2009 (see pg.11-27 eq.11.8)
        Public L As Double
        Public WaveLengthMethod As Integer

        Public Side As Integer '-1 is left,1 is right,-9999=unknown
        Public WaveType As Integer '0=st. wave, 1=st. Standing Wave, 2=cnoidal wave, 9 everything else
        Public WaveTypeLeft As Integer '0=st. wave, 1=st. Standing Wave, 2=cnoidal wave, 9 everything else
        Public WaveTypeRight As Integer '0=st. wave, 1=st. Standing Wave, 2=cnoidal wave, 9 everything else

        Public Goda_l1 As Double
        Public Goda_l2 As Double
        Public Goda_l3 As Double
        Public BrokenTopOption As Integer 'a constant select for Goda 1978 for pressure i.e. midpoints option, full option, middle option
        Public RubbleMoundReductions As Integer
        Public UseLowWaveAdjustment As Boolean
        Public lowWaveAdjust As Double
        Public Cr As Double
        Public EuroTopEquation As Integer
        'EuroTopEquation -2 fully plunging breaking wave (Goda 1973)
        'EuroTopEquation -1 breaking/plunging wave (Goda 1973)
        'EuroTopEquation 0, flat or composite slope 
        'EuroTopEquation 1, Ec. 4.9 and 4.10 model SWL > deck
        'EuroTopEquation 2, Ec. 4.14 and 4.15 model 2% exceedance (old version)
        'EuroTopEquation 3, Ec. 4.14 and Ec. 4.16 model 1.3% excessive
        'EuroTopEquation 4, Ec. 4.14
        'EuroTopEquation 5, Ec. 4.14
        Public InfluenceOfForeshore As Integer 'influence of foreshore: 0=no adjustment, 1=deep, 2=transient, 3=shallow follows ASCE 7
        Public Cp As Double
        Public ASCE7_RISK_CATEGORY As Integer
        Public isASCEbreakingWave As Boolean
        Public Surface_Rough_Describe As Integer
        Public WaveRunUpMethod As Integer
        Public WaveRunUp_Rough_Equation As Integer
        Public RoughnessCoefficientMethod As Integer
        Public RoughnessUser As Double 'used by the CEM and van der Meer r-factors
        Public WaveRunup_ImpactEquation As Integer
        Public WaveRunup_MartinsMode As Integer
        Public WaveRunup_MartinsMode_PulsatingPercent As Double
        Public nPercentWaveRunup As Double
        Public ArmorType As Integer 'used for overtopping
        Public WaveTranmissionMethod As Integer 'the overtopping method
        Public WaveFlowThroughMethod As Integer
        Public WaveFlowThroughAdjustFactor As Double
        Public WaveDamageAssesment As Integer
        Public WaveDamageAcceptablePercent As Double 'used for armor units rip-rap or
        Public WaveDamage_CPL_MODE As Integer 'used for Xbloc class armor units
        Public WaveDamage_CPLuser As Double 'used for Xbloc class armor units
        Public WaveDamage_CsUser As Double 'used for Xbloc class armor units
        Public WaveRunDownEquation As Integer
        Public WaveReflectionEquation As Integer

        'XML READ_WRITE read/write
        Public Sub ReadXML(ByRef x As XmlNodeList)
            Dim xx As XmlNode
            For Each xx In x
                Select Case xx.LocalName
                    Case "DesignMethod"
                        DesignMethod = xx.InnerText
                    Case "DesignMethod_Seaward"
                        DesignMethod_Seaward = xx.InnerText
                    Case "LowWaveBaseAssumeUplift"
                        ' Boolean fields accept "True" or "False" in any letter case, or numeric
                        ' text where zero is False. Any other text throws.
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
                    ' This matches the tag spelled "InfluenceOfForeShore", not the field's own
                    ' spelling, so renaming either side alone stops this value from loading.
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
        ''' Returns an empty string on any failure instead of partial XML, so callers must treat ""
        ''' as a failed write.
        ''' </summary>
        Public Function WriteXMLstring() As String
            Dim strb As New System.Text.StringBuilder
            Try
                Dim xmlset As New XmlWriterSettings
                xmlset.Indent = True
                xmlset.IndentChars = ChrW(9)
                ' The writer targets a StringBuilder, so the result is a .NET string, the
                ' declaration names utf-16, and this Encoding setting does not make the text
                ' UTF-8.
                xmlset.Encoding = New System.Text.UTF8Encoding
                Dim el As XmlWriter = XmlWriter.Create(strb, xmlset)
                el.WriteStartElement("WaveAnalysisOptions")
                ' The Version attribute is written but readXMLString never checks it.
                el.WriteAttributeString("Version", MyVersion)
                ' readXMLString only takes values from a WaveAnalysisSettings child of this root,
                ' so a round trip needs that element written here.
                WriteToXml(el, "STAGE")
                el.WriteEndElement()
                ' The writer buffers, so strb can be incomplete until Flush and Close have run.
                el.Flush()
                el.Close()
            Catch ex As Exception
                Return ""
            End Try
            Return strb.ToString
        End Function

        ''' <summary>
        ''' Returns False on malformed XML or an unconvertible value, and fields read before the
        ''' error keep their new values. A root other than WaveAnalysisOptions still returns True
        ''' with nothing changed. The string is never modified, even though it is passed ByRef.
        ''' </summary>
        Public Function readXMLString(ByRef xml As String) As Boolean

            Try
                Dim xmlFile As XmlReader
                xmlFile = XmlReader.Create(New StringReader(xml))
                Dim xmlnode As XmlNodeList
                Dim xmlDoc As XmlDocument = New XmlDocument()
                xmlDoc.Load(xmlFile)
                ' A document has one root, so this list holds a single node or none.
                xmlnode = xmlDoc.SelectNodes("/WaveAnalysisOptions")
                For Each xx As XmlNode In xmlnode
                    Select Case xx.LocalName
                        Case "WaveAnalysisOptions"
                            For Each x2 As XmlNode In xx.ChildNodes
                                Select Case x2.LocalName
                                    Case "WaveAnalysisSettings"
                                        Dim xvalues As XmlNodeList = x2.ChildNodes
                                        ' If several WaveAnalysisSettings children exist, each is
                                        ' applied in document order and later ones override
                                        ' earlier values.
                                        ReadXML(xvalues)
                                End Select
                            Next
                    End Select
                Next
                xmlFile.Close()

            Catch ex As Exception
                Return False
            End Try
            Return True

        End Function
    End Class
End Module

End Namespace
