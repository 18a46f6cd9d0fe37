' Adds XML persistence and a minimum fixed-length calculation to the helical anchor class.
' WriteToXML emits one HelicalSection element holding shaft geometry, material values, plates,
' external pipe values, plate configurations and the tieback. ReadFromXML takes the same children
' in any order and dispatches on each local name. After the loop it fills in defaults for zero or
' absent values, which depend on Fy, E, Dp and SectionType already being read.
' Return_MinFixedLength then sums the loaded plate spacings and InitialOffset.
Imports System.Xml
Imports DEEPEX2014
Namespace DEEPEX2014
Partial Module MOD_Helical
    Partial Public Class Helical_Anchor
        Public Sxy As Double
        ''' <summary>
        ''' When zero after reading, this is set from Fy (see the defaults in ReadFromXML).
        ''' </summary>
        Public Fc As Double  ' Compression Yield Results
        Public Ec As Double  ' Modulus of Elasticity
        Public HasExternalPipe As Boolean  ' If the Pile include a pipe Welded
        Public ExternalPipe As Pipe_Properties ' Contain the information about the Pipe
        Public HasMechanicalConnection As Boolean
        Public QyMechanical As Double
        ''' <summary>
        ''' When the file has no PerimeterUser element, ReadFromXML derives this from Dp and
        ''' SectionType.
        ''' </summary>
        Public PerimeterUser As Double
        ''' <summary>
        ''' Numeric and Boolean members are passed straight to WriteElementString, so they are
        ''' converted to text implicitly. ReadFromXML turns them back with CDbl, CInt and CBool.
        ''' </summary>
        Sub WriteToXML(ByRef x As XmlWriter, ByRef ID As String, ByRef MyI As ProjectInformation) ' only the pile
            x.WriteStartElement("HelicalSection")
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("UnitSystem", MyI.UnitSystem)
            x.WriteElementString("Name", Name)
            x.WriteElementString("MAN", MAN)
            x.WriteElementString("TEL", TEL)
            x.WriteElementString("WEB", WEB)
            x.WriteElementString("Dp", Dp)
            x.WriteElementString("Tp", Tp)
            x.WriteElementString("A", A)
            x.WriteElementString("I", I)
            x.WriteElementString("Sxx", Sxx)
            x.WriteElementString("Sxy", Sxy)
            x.WriteElementString("Zxx", Zxx)
            x.WriteElementString("r", r)
            x.WriteElementString("J", J)
            x.WriteElementString("Ty", Ty)
            x.WriteElementString("Tplastic", Tplastic)
            x.WriteElementString("UseDifferentPlates", UseDifferentPlates)

            ' This is the highest plate index, not the count: three plates write Nplates = 2, and
            ' the loop runs 0 to 2.
            Dim Nplates As Integer = MyPlates.Count - 1
            x.WriteElementString("Nplates", Nplates)
            x.WriteStartElement("Plates")
            For hH = 0 To Nplates
                ' Each plate gets its list index as its ID, so IDs run 0, 1, 2… in list order.
                MyPlates(hH).WriteToXML(x, hH)
            Next
            x.WriteEndElement()
            x.WriteElementString("Nhelix", Nhelix)
            x.WriteElementString("InitialOffset", InitialOffset)
            x.WriteElementString("Fy", Fy)
            x.WriteElementString("Fu", Fu)
            x.WriteElementString("E", E)
            x.WriteElementString("QuT", QuT)
            x.WriteElementString("Qshaft", Qshaft)
            x.WriteElementString("kT", kT)
            x.WriteElementString("TorqueRating", TorqueRating)
            x.WriteElementString("SectionType", SectionType)
            x.WriteElementString("Fc", Fc)
            x.WriteElementString("Ec", Ec)
            x.WriteElementString("HasMechanicalConnection", HasMechanicalConnection)
            x.WriteElementString("QyMechanical", QyMechanical)
            x.WriteElementString("PerimeterUser", PerimeterUser)
            x.WriteElementString("HasExternalPipe", HasExternalPipe)
            ' The pipe values are written even when HasExternalPipe is False, so the element set
            ' stays the same for every anchor.
            x.WriteElementString("ExternalPile_Dp", ExternalPipe.Dp)
            x.WriteElementString("ExternalPile_Tp", ExternalPipe.Tp)
            x.WriteElementString("ExternalPile_A", ExternalPipe.A)
            x.WriteElementString("ExternalPile_I", ExternalPipe.I)
            x.WriteElementString("ExternalPile_Sxx", ExternalPipe.Sxx)
            x.WriteElementString("ExternalPile_Zxx", ExternalPipe.Zxx)
            x.WriteElementString("ExternalPile_r", ExternalPipe.r)
            x.WriteElementString("ExternalPile_J", ExternalPipe.J)

            x.WriteStartElement("HelicalPileConfigurations")
            ' The ID attribute holds the number of configurations, and each child is tagged with
            ' its own index.
            x.WriteAttributeString("ID", HelicalPlateConfigs.Count)
            If HelicalPlateConfigs.Count > 0 Then
                For ic = 0 To HelicalPlateConfigs.Count - 1
                    HelicalPlateConfigs(ic).WriteToXML(x, ic.ToString)
                Next
            End If
            x.WriteEndElement()
            ' Style to write tiebacks: in HelicalSection, where ReadFromXML reads its TiebackSection.
            WriteTiebackToXML(x, MyTB, "MyTB")
            ' Closes HelicalSection only after the tieback, so the tieback is nested inside it.
            x.WriteEndElement()
        End Sub
        Sub ReadFromXML(ByRef xL As XmlNode, ByRef UnitSystem As Integer, ByRef MyI As ProjectInformation)
            ' Only these three flags and the two lists are reset. Any other member keeps its
            ' previous value if its element is absent from the file.
            SectionType = 0 : HasMechanicalConnection = False : HasExternalPipe = False
            Dim HasPerimeterRead As Boolean
            HelicalPlateConfigs.Clear()
            MyPlates.Clear()
            For Each x As XmlNode In xL.ChildNodes

                Select Case x.LocalName
                    Case "Name"
                        Name = x.InnerText
                    Case "MAN"
                        MAN = x.InnerText
                    Case "TEL"
                        TEL = x.InnerText
                    Case "WEB"
                        WEB = x.InnerText
                    Case "UnitSystem"
                        ' UnitSystem is ByRef, so the caller's variable is overwritten here.
                        ' WriteToXML puts UnitSystem before HelicalPileConfigurations, so the
                        ' configurations are built with the file's unit system.
                        UnitSystem = CInt(x.InnerText)
                    Case "Dp"
                        Dp = CDbl(x.InnerText)
                    Case "Tp"
                        Tp = CDbl(x.InnerText)
                    Case "A"
                        A = CDbl(x.InnerText)
                    Case "I"
                        I = CDbl(x.InnerText)
                    Case "Sxx"
                        Sxx = CDbl(x.InnerText)
                    Case "Sxy"
                        Sxy = CDbl(x.InnerText)
                    Case "Zxx"
                        Zxx = CDbl(x.InnerText)
                    Case "r"
                        r = CDbl(x.InnerText)
                    Case "J"
                        J = CDbl(x.InnerText)
                    Case "Ty"
                        Ty = CDbl(x.InnerText)
                    Case "Tplastic"
                        Tplastic = CDbl(x.InnerText)
                    Case "UseDifferentPlates"
                        UseDifferentPlates = CBool(x.InnerText)
                    Case "Nplates"
                        Dim NplatesFromXML As Integer = CInt(x.InnerText)
                    Case "Plates"
                        For Each xi As XmlNode In x.ChildNodes
                            Dim localName As String = xi.LocalName
                            Select Case localName
                                Case "HelicalPlate"
                                    Dim numberID As Integer = CInt(xi.Attributes("ID").InnerText)
                                    Dim tempHelicalPlate As New Helical_Plate()
                                    tempHelicalPlate.ReadFromXML(xi)
                                    ' Plates are appended in document order, so list indices
                                    ' follow the order of the HelicalPlate elements.
                                    MyPlates.Add(tempHelicalPlate)
                            End Select
                        Next
                    Case "Nhelix"
                        Nhelix = CInt(x.InnerText)
                    Case "InitialOffset"
                        InitialOffset = CDbl(x.InnerText)
                    Case "Fy"
                        Fy = CDbl(x.InnerText)
                    Case "Fu"
                        Fu = CDbl(x.InnerText)
                    Case "E"
                        E = CDbl(x.InnerText)
                    Case "QuT"
                        QuT = CDbl(x.InnerText)
                    Case "Qshaft"
                        Qshaft = CDbl(x.InnerText)
                    Case "kT"
                        kT = CDbl(x.InnerText)
                    Case "TorqueRating"
                        TorqueRating = CDbl(x.InnerText)
                    Case "IsSquareShaft"
                        Dim C As Boolean = CBool(x.InnerText)
                        ' A True value maps to SectionType 1. A later SectionType element
                        ' overrides it, because children are processed in document order.
                        If C Then SectionType = 1
                    Case "SectionType"
                        SectionType = CInt(x.InnerText)
                    Case "Fc"
                        Fc = CDbl(x.InnerText)
                    Case "Ec"
                        Ec = CDbl(x.InnerText)

                    Case "HasMechanicalConnection"
                        HasMechanicalConnection = CBool(x.InnerText)
                    Case "QyMechanical"
                        QyMechanical = CDbl(x.InnerText)
                    Case "PerimeterUser"
                        HasPerimeterRead = True
                        PerimeterUser = CDbl(x.InnerText)
                    Case "HasExternalPipe"
                        HasExternalPipe = CBool(x.InnerText)
                    Case "ExternalPile_Dp"
                        ExternalPipe.Dp = CDbl(x.InnerText)
                    Case "ExternalPile_Tp"
                        ExternalPipe.Tp = CDbl(x.InnerText)
                    Case "ExternalPile_A"
                        ExternalPipe.A = CDbl(x.InnerText)
                    Case "ExternalPile_I"
                        ExternalPipe.I = CDbl(x.InnerText)
                    Case "ExternalPile_Sxx"
                        ExternalPipe.Sxx = CDbl(x.InnerText)
                    Case "ExternalPile_Zxx"
                        ExternalPipe.Zxx = CDbl(x.InnerText)
                    Case "ExternalPile_r"
                        ExternalPipe.r = CDbl(x.InnerText)
                    Case "ExternalPile_J"
                        ExternalPipe.J = CDbl(x.InnerText)
                    Case "HelicalPileConfigurations"
                        ReadHelicalPileConfigurationsXML(x, UnitSystem)
                    Case "TiebackSection"
                        ReadTiebackXML(x.ChildNodes, MyTB)
                End Select
            Next
            ' For example, Fy = 50 gives Fc = 2.5, rounded to MyI.RoundF decimal places. This
            ' relies on Fy having been read in the loop above.
            If Fc = 0 Then Fc = Math.Round(Fy / 20.0, MyI.RoundF)
            ' For example, E = 29000 gives Ec = 3625.
            If Ec = 0 Then Ec = Math.Round(E / 8.0, MyI.RoundF)
            ' Zero factors in the tieback are replaced with 2 and 0.6, so a file without these
            ' values still yields usable tieback settings.
            If MyTB.FSgeo = 0 Then MyTB.FSgeo = 2
            If MyTB.AllSTR = 0 Then MyTB.AllSTR = 0.6

            ' Files without PerimeterUser get a perimeter taken from Dp. For Dp = 3.5, a nonzero
            ' SectionType gives 4 × 3.5 = 14, and SectionType 0 gives π × 3.5 ≈ 11.0.
            If HasPerimeterRead = False Then
                If SectionType <> 0 Then
                    PerimeterUser = 4 * Dp   'Square section
                Else
                    PerimeterUser = Math.PI * Dp   'Circular pipe 
                End If
            End If

        End Sub

        ''' <summary>
        ''' This is called from ReadFromXML with the unit system already read. It rebuilds
        ''' HelicalPlateConfigs from HelicalPileConfiguration children and ignores any other child
        ''' except TiebackSection.
        ''' </summary>
        Private Sub ReadHelicalPileConfigurationsXML(ByRef x As XmlNode, ByRef tempU As Integer)
            HelicalPlateConfigs.Clear()
            For Each xi As XmlNode In x.ChildNodes
                Dim localName As String = xi.LocalName
                Select Case localName
                    Case "HelicalPileConfiguration"
                        ' Each configuration is constructed and read with the same unit system
                        ' value.
                        Dim newConfig As New HelicalPlateConfiguration(tempU)
                        newConfig.ReadFromXML(xi, tempU)
                        HelicalPlateConfigs.Add(newConfig)
                    Case "TiebackSection"
                        ' Earlier files hold the tieback here, inside the configurations.
                        ReadTiebackXML(xi.ChildNodes, MyTB)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' The result is the shaft length spanned by the helix spacings plus InitialOffset.
        ''' </summary>
        Function Return_MinFixedLength() As Double
            'IP, the distance between the last helix and the bottom part, with Layer.Dp 

            On Error Resume Next
            Dim ip As Double = InitialOffset
            Dim FixedLen As Double
            If UseDifferentPlates Then
                If Nhelix > 1 Then
                    ' The loop starts at index 1, so the first plate's S is not added. With S
                    ' values (x, 3, 3.5) and InitialOffset 1, the result is 3 + 3.5 + 1 = 7.5.
                    ' This branch uses MyPlates.Count rather than Nhelix, and with Nhelix ≤ 1 only
                    ' the offset remains.
                    For iPlate As Integer = 1 To MyPlates.Count - 1
                        FixedLen += MyPlates(iPlate).S
                    Next
                End If

            Else
                ' With uniform plates, every spacing equals the first plate's S. For example,
                ' Nhelix = 3, S = 3 and InitialOffset 1 give 2 × 3 + 1 = 7. When Nhelix = 1, the
                ' result is just the offset.
                FixedLen = (Nhelix - 1) * MyPlates(0).S
            End If
            FixedLen += ip
            Return FixedLen
        End Function
    End Class

End Module
End Namespace
