' Stores the inputs and results of a subway operating-cost model and saves them to XML.
' SubwayOperationalCostHolder owns four input lists: cost profiles, service profiles,
' fare-and-ridership holders and railway speed profiles. Each service profile holds daily
' timetables split into SubwayServiceLevel intervals. Its results are SubwayTotalCostResults
' objects, each built from per-year SubwayAnnualCostResults. SetDefaultOptions fills the lists
' with presets and tags them from shared counters. WriteToXML and ReadXML walk the same tree, each
' class writing its own element and reading children back by name, and the saved counters let tags
' issued after a load continue from the stored counts.
Imports DEEPEX2014.MOD_TRACE
Imports DEEPEX2014.MOD_FileStreams
Namespace DEEPEX2014
Public Module MOD_SubwayOperationalCost

    ''' <summary>
    ''' Maintains the Estimated costs for a subway alignment
    ''' </summary>
    Public Class SubwayOperationalCostHolder
        ''' <summary>
        ''' Integer flag saved and reloaded as is; neither SetDefaultOptions nor Clone sets it, so a
        ''' clone always starts at 0.
        ''' </summary>
        Public PerformOperationalAnalysis As Integer = 0
        ''' <summary>
        ''' Cost profiles; SetDefaultOptions replaces the contents with one profile tagged
        ''' COSTPROF_1, because it resets the counter first.
        ''' </summary>
        Public OperationalCostProfiles As New List(Of SubwayOperationalCostProfile)
        ''' <summary>
        ''' Service profiles; the defaults are three entries tagged OPERPROF_1 to OPERPROF_3, in the
        ''' order NYC, London, Athens.
        ''' </summary>
        Public OperationalProfiles As New List(Of SubwayOperationalProfile)
        ''' <summary>
        ''' Shared by every holder in the process: SetDefaultOptions on any instance resets it to 0,
        ''' and ReadXML on any instance overwrites it with the saved value.
        ''' </summary>
        Public Shared CounterNextCostProfile As Integer = 0
        ''' <summary>
        ''' Same sharing rules as CounterNextCostProfile, feeding GetNextOperationalProfileTag.
        ''' </summary>
        Public Shared CounterNextOperationalProfile As Integer = 0
        ''' <summary>
        ''' Copied by Clone and written by WriteToXML; a file without it reloads as 50.
        ''' </summary>
        Public DesignLifeYears As Double = 50
        ''' <summary>
        ''' Tag text saved, reloaded and cloned as a plain string;
        ''' SubwayOperationalCostProfile.ReturnFromTag finds the first list entry whose TAG equals
        ''' such a string.
        ''' </summary>
        Public CostProfileTag As String
        ''' <summary>
        ''' Fare and ridership sets; the defaults are New York, London and Athens, tagged from
        ''' RiderShipResponseProfileCostHolder's own shared counter, which SetDefaultOptions does
        ''' not reset.
        ''' </summary>
        Public RidershipCostProfiles As New List(Of RiderShipResponseProfileCostHolder)
        Public RidershipProfileTag As String
        ''' <summary>
        ''' TotalCost and NewCosts are written by WriteXMLResults, not WriteToXML, and Clone copies
        ''' only TotalCost, and only when CopyResults is True.
        ''' </summary>
        Public TotalCost As New SubwayTotalCostResults()
        Public NewCosts As New SubwayTotalCostResults()
        ''' <summary>
        ''' One result set per line; Clone copies it only when CopyResults is True, and neither XML
        ''' writer in this class writes it.
        ''' </summary>
        Public LineCosts As New List(Of SubwayTotalCostResults)

        ''' <summary>
        ''' Neither cloned nor written to XML by this class, so a copy or a reloaded holder starts
        ''' with this list empty.
        ''' </summary>
        Public RailLineTravelResults As New List(Of MOD_RoutingCalculator.RailLineTravelResult)
        ''' <summary>
        ''' Cloned entry by entry with Clone(True) and saved inside WriteToXML; ReadXML refills it
        ''' from the RailwaySpeedProfileList element.
        ''' </summary>
        Public RailwaySpeedProfiles As New List(Of MOD_RailwaySpeedProfile.RailwaySpeedProfile)
        Public RailwaySpeedProfileTag As String

        ''' <summary>
        ''' Builds a new holder whose input lists hold clones of the source's entries, so editing a
        ''' profile in the copy never changes the source. Results are copied only when CopyResults
        ''' is True. PerformOperationalAnalysis, NewCosts and RailLineTravelResults keep the new
        ''' object's defaults either way.
        ''' </summary>
        Public Function Clone(Optional ByVal CopyResults As Boolean = False) As SubwayOperationalCostHolder
            Dim S As New SubwayOperationalCostHolder
            For Each o In Me.OperationalCostProfiles
                ' Uses the cost profile's default CloneTag = True, so each copy keeps its TAG and
                ' tag lookups resolve the same way in both holders.
                S.OperationalCostProfiles.Add(o.Clone)
            Next
            For Each o In Me.OperationalProfiles
                ' Operational profiles are cloned with their tags, so the copy and the source
                ' hold separate SubwayOperationalProfile objects.
                S.OperationalProfiles.Add(o.Clone())
            Next
            S.DesignLifeYears = Me.DesignLifeYears
            For Each o In Me.RidershipCostProfiles
                ' Each ridership holder clone copies fares and tag and gets a new Levels list of
                ' cloned levels.
                S.RidershipCostProfiles.Add(o.Clone())
            Next

            For Each o In Me.RailwaySpeedProfiles
                S.RailwaySpeedProfiles.Add(o.Clone(True))
            Next

            ' Tags are copied as plain strings; they still resolve in the copy because the list
            ' entries above were cloned with their tags.
            S.CostProfileTag = Me.CostProfileTag
            S.RidershipProfileTag = Me.RidershipProfileTag

            S.RailwaySpeedProfileTag = Me.RailwaySpeedProfileTag

            ' With CopyResults False the copy's TotalCost is the fresh empty result made by New
            ' and LineCosts stays empty.
            If CopyResults Then
                ' SubwayTotalCostResults.Clone copies TOTAL and every yearly entry, so the copy's
                ' figures are independent of the source's.
                S.TotalCost = Me.TotalCost.Clone
                For Each o In Me.LineCosts
                    S.LineCosts.Add(o.Clone)
                Next
            End If

            Return S
        End Function

        ''' <summary>
        ''' Resets the holder to preset inputs: one cost profile, three service profiles and three
        ''' fare sets. MyU is only passed on to SubwayOperationalCostProfile.SetDefault, where 1
        ''' scales the per-distance rates. The tag fields (CostProfileTag, RidershipProfileTag,
        ''' RailwaySpeedProfileTag) and the railway speed profiles are left as they were.
        ''' </summary>
        Public Sub SetDefaultOptions(ByRef MyU As Integer)
            ' The shared counters restart at 0 before any tag is taken, so the new tags are
            ' COSTPROF_1 and OPERPROF_1 to OPERPROF_3 whatever was issued earlier by any holder.
            CounterNextCostProfile = 0
            CounterNextOperationalProfile = 0
            ' Clearing first keeps repeated calls from piling up preset copies.
            Me.OperationalProfiles.Clear()
            Me.OperationalCostProfiles.Clear()

            Dim SS As New SubwayOperationalCostProfile
            ' SetDefault overwrites most rates; with MyU = 1 it also multiplies the two
            ' per-distance rates by 1.65 and sets tunnel maintenance to 8.
            SS.SetDefault(MyU)
            SS.NAME = "Typical"
            ' The counter goes 0 → 1 here, giving COSTPROF_1.
            SS.TAG = SubwayOperationalCostHolder.GetNextCostProfileTag()
            Me.OperationalCostProfiles.Add(SS)

            Dim SD As New SubwayOperationalProfile
            ' Two daily levels: a weekend 24-hour profile first, then a weekday 24-hour profile.
            SD.SetTypicalNYCprofile()
            SD.TAG = SubwayOperationalCostHolder.GetNextOperationalProfileTag()
            Me.OperationalProfiles.Add(SD)

            Dim SD2 As New SubwayOperationalProfile
            ' The London and Athens presets build the same two 18-hour levels and differ only in
            ' Name.
            SD2.SetTypicalLondonProfile()
            ' Tagged OPERPROF_2; Athens below becomes OPERPROF_3.
            SD2.TAG = SubwayOperationalCostHolder.GetNextOperationalProfileTag()
            Me.OperationalProfiles.Add(SD2)

            Dim SD3 As New SubwayOperationalProfile
            SD3.SetTypicalAthensProfile()
            SD3.TAG = SubwayOperationalCostHolder.GetNextOperationalProfileTag()
            Me.OperationalProfiles.Add(SD3)

            Me.RidershipCostProfiles.Clear()
            ' SetDefaultSets always builds new objects and each draws a new RIDRSH_ tag, so every
            ' call raises that counter by three.
            Me.RidershipCostProfiles.AddRange(MOD_SubwayOperationalCost.RiderShipResponseProfileCostHolder.SetDefaultSets())

        End Sub

        ''' <summary>
        ''' Increments before formatting, so a counter at 0 yields COSTPROF_1 and a counter loaded
        ''' as 4 yields COSTPROF_5 next.
        ''' </summary>
        Public Shared Function GetNextCostProfileTag() As String
            CounterNextCostProfile += 1
            Return "COSTPROF_" & CounterNextCostProfile
        End Function
        ''' <summary>
        ''' Same increment-then-format rule: a counter at 2 yields OPERPROF_3.
        ''' </summary>
        Public Shared Function GetNextOperationalProfileTag() As String
            CounterNextOperationalProfile += 1
            Return "OPERPROF_" & CounterNextOperationalProfile
        End Function

        ''' <summary>
        ''' Writes inputs only: scalar elements first, then the four lists. ReadXML matches by
        ''' element name, not by position, so these element names and the list GENNAMEs must stay
        ''' equal to its Case labels. Results are written by WriteXMLResults.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "SubwayOperationalCostHolder")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("CostProfileTag", Me.CostProfileTag)
            ' Saving the shared counters lets tags issued after a reload continue past the stored
            ' ones instead of restarting at 1.
            w.WriteElementString("CounterNextCostProfile", CStr(CounterNextCostProfile))
            w.WriteElementString("CounterNextOperationalProfile", CStr(CounterNextOperationalProfile))
            w.WriteElementString("PerformOperationalAnalysis", CStr(PerformOperationalAnalysis))
            w.WriteElementString("DesignLifeYears", CStr(DesignLifeYears))
            w.WriteElementString("RidershipProfileTag", Me.RidershipProfileTag)
            w.WriteElementString("RailwaySpeedProfileTag", Me.RailwaySpeedProfileTag)
            ' The third argument, "List", becomes the ID attribute; the fourth is the element name
            ' that ReadXML's Case label matches.
            SubwayOperationalCostProfile.WriteXMLlist(w, Me.OperationalCostProfiles, "List", "OperationalCostProfiles")
            SubwayOperationalProfile.WriteXMLlist(w, Me.OperationalProfiles, "List", "OperationalProfiles")
            RiderShipResponseProfileCostHolder.WriteXMLlist(w, Me.RidershipCostProfiles, "List", "RidershipCostProfiles")

            ' The list comes before the writer here, unlike the other list writers; ReadXML looks
            ' for an element named RailwaySpeedProfileList, so that name must stay the same on
            ' both sides.
            MOD_RailwaySpeedProfile.RailwaySpeedProfile.WriteXMLlist(Me.RailwaySpeedProfiles, w, "RailwaySpeedProfiles", "RailwaySpeedProfileList")
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Reads the children of a holder element. Unknown names are ignored and missing elements
        ''' leave current values, so a file without DesignLifeYears keeps 50. Each list reader
        ''' assigns a new list to the field passed ByRef, so existing entries are dropped rather
        ''' than merged. CInt and CDbl throw on text they cannot convert, which stops the load
        ''' part-way.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "CostProfileTag"
                        CostProfileTag = w.InnerText()
                    Case "CounterNextCostProfile"
                        ' Overwrites the shared counter, which changes tag generation for every
                        ' holder, not only this one.
                        CounterNextCostProfile = CInt(w.InnerText)
                    Case "CounterNextOperationalProfile"
                        CounterNextOperationalProfile = CInt(w.InnerText)
                    Case "PerformOperationalAnalysis"
                        PerformOperationalAnalysis = CInt(w.InnerText)
                    Case "DesignLifeYears"
                        DesignLifeYears = CDbl(w.InnerText)
                    Case "RidershipProfileTag"
                        RidershipProfileTag = w.InnerText()
                    Case "RailwaySpeedProfileTag"
                        RailwaySpeedProfileTag = w.InnerText
                    Case "OperationalCostProfiles"
                        ' The field is passed ByRef and receives a new list object, so any other
                        ' reference kept to the old list still sees the old entries.
                        SubwayOperationalCostProfile.ReadXMLlist(w.ChildNodes, Me.OperationalCostProfiles)
                    Case "OperationalProfiles"
                        SubwayOperationalProfile.ReadXMLlist(w.ChildNodes, Me.OperationalProfiles)
                    Case "RidershipCostProfiles"
                        RiderShipResponseProfileCostHolder.ReadXMLlist(w.ChildNodes, Me.RidershipCostProfiles)
                    Case "RailwaySpeedProfileList"
                        MOD_RailwaySpeedProfile.RailwaySpeedProfile.ReadXMlList(Me.RailwaySpeedProfiles, w.ChildNodes)
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Writes results separately from inputs, with TotalCost and NewCosts as child elements
        ''' named after themselves; LineCosts are not included.
        ''' </summary>
        Public Sub WriteXMLResults(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "SubwayOperationalCostResults")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Me.TotalCost.WriteToXML(w, "TotalCost", "TotalCost")
            Me.NewCosts.WriteToXML(w, "NewCosts", "NewCosts")
            w.WriteEndElement()
        End Sub

    End Class

    ''' <summary>
    ''' Rates and prices for one cost scenario, identified by TAG. Field initializers and SetDefault
    ''' disagree on several values (travel cost 12 versus 4, engine price 4,000,000 versus
    ''' 6,500,000), so a profile made with New differs from the preset one.
    ''' </summary>
    Public Class SubwayOperationalCostProfile
        Public NAME As String
        ''' <summary>
        ''' SetDefault scales this by 1.65 when MyU = 1, so 10 becomes 16.5.
        ''' </summary>
        Public TotalOperatingCostPerTrainPerKMorMile As Double = 15
        ''' <summary>
        ''' Clone does not copy it and WriteToXML does not save it, so a clone or a reloaded profile
        ''' always has 7.
        ''' </summary>
        Public TotalOperatingCostPerCoachPerKmOrMile As Double = 7 ' not yet implemented
        Public TravelCostPerTrainPerKMorMile As Double = 12
        ''' <summary>
        ''' Like the per-coach operating rate, it is neither cloned nor saved, so a clone or a
        ''' reloaded profile has 5.
        ''' </summary>
        Public TravelCostPerCoachPerKMorMile As Double = 5
        Public TunnelMaintenanceCostPerUnitLength As Double = 15
        ''' <summary>
        ''' Kept as a plain percentage such as 4, not as a fraction such as 0.04, by the
        ''' initializer, SetDefault and XML alike.
        ''' </summary>
        Public AverageInflation As Double = 4  ' percent
        Public AnnualCostIncreaseDueToDerioration As Double = 0.5
        ''' <summary>
        ''' No initializer, so a profile made with New has 0 until SetDefault sets 2 or a file
        ''' supplies a value.
        ''' </summary>
        Public RevenuePerPassenger As Double
        Public AverageRevenueIncreasePercent As Double = 3
        Public AverageTimeFrameForIncrease As Double = 3
        ''' <summary>
        ''' Both station rates start at 0 with New; SetDefault sets each to 5.
        ''' </summary>
        Public StationOperationalCostPerSquareArea As Double
        Public StationMaintenanceCostsPerSquareArea As Double
        ''' <summary>
        ''' SetDefault raises this to 6,500,000 and the coach price to 2,500,000.
        ''' </summary>
        Public PurchaseCostPerEngine As Double = 4000000.0#
        Public PurchaseCostCoaches As Double = 1000000.0#
        Public ReplacementLifeForTrains As Double = 30
        Public AnnualVehicleCostMaintenacePercent As Double = 1.0#
        ''' <summary>
        ''' SetDefault sets neither this nor RidershipAnnualIncreasePercent, so both keep their
        ''' initializer values, 0.75 and 1.
        ''' </summary>
        Public AnnualMaintenanceCostIncreasePercent As Double = 0.75
        ''' <summary>
        ''' Both advertising revenues are copied by Clone but not written by WriteToXML, so a
        ''' reloaded profile has 25,000 and 45,000 whatever was saved.
        ''' </summary>
        Public MonthlyAdvertisingRevenuePerTrain As Double = 25000.0#
        Public MonthlyAdvertisingRevenuePerStation As Double = 45000.0#
        Public RidershipAnnualIncreasePercent As Double = 1.0#

        ''' <summary>
        ''' Lookup key for ReturnFromTag; SetDefaultOptions fills it from GetNextCostProfileTag, and
        ''' it is saved and reloaded with the profile.
        ''' </summary>
        Public TAG As String

        ''' <summary>
        ''' Copies every field except the two per-coach rates. With CloneTag False the copy has no
        ''' TAG until one is assigned.
        ''' </summary>
        Public Function Clone(Optional ByVal CloneTag As Boolean = True) As SubwayOperationalCostProfile
            Dim P As New SubwayOperationalCostProfile
            P.NAME = Me.NAME
            P.TotalOperatingCostPerTrainPerKMorMile = Me.TotalOperatingCostPerTrainPerKMorMile
            P.TravelCostPerTrainPerKMorMile = Me.TravelCostPerTrainPerKMorMile
            P.AverageInflation = Me.AverageInflation
            P.TunnelMaintenanceCostPerUnitLength = Me.TunnelMaintenanceCostPerUnitLength
            P.AnnualCostIncreaseDueToDerioration = Me.AnnualCostIncreaseDueToDerioration
            P.RevenuePerPassenger = Me.RevenuePerPassenger
            P.AverageRevenueIncreasePercent = Me.AverageRevenueIncreasePercent
            P.AverageTimeFrameForIncrease = Me.AverageTimeFrameForIncrease
            P.StationOperationalCostPerSquareArea = Me.StationOperationalCostPerSquareArea
            P.StationMaintenanceCostsPerSquareArea = Me.StationMaintenanceCostsPerSquareArea
            P.PurchaseCostCoaches = Me.PurchaseCostCoaches
            P.PurchaseCostPerEngine = Me.PurchaseCostPerEngine
            P.ReplacementLifeForTrains = Me.ReplacementLifeForTrains
            P.AnnualVehicleCostMaintenacePercent = Me.AnnualVehicleCostMaintenacePercent
            P.AnnualMaintenanceCostIncreasePercent = Me.AnnualMaintenanceCostIncreasePercent
            P.MonthlyAdvertisingRevenuePerStation = Me.MonthlyAdvertisingRevenuePerStation
            P.MonthlyAdvertisingRevenuePerTrain = Me.MonthlyAdvertisingRevenuePerTrain
            P.RidershipAnnualIncreasePercent = Me.RidershipAnnualIncreasePercent
            If CloneTag Then P.TAG = Me.TAG
            Return P
        End Function



        ''' <summary>
        ''' Sets default values
        ''' </summary>
        ''' <param name="MyU">Output Units</param>
        ''' <remarks></remarks>
        Public Sub SetDefault(ByRef MyU As Integer)
            ' Overwrites sixteen fields with preset values, and MyU then adjusts three of them.
            Me.TotalOperatingCostPerTrainPerKMorMile = 10.0#
            Me.TravelCostPerTrainPerKMorMile = 4.0#
            Me.TunnelMaintenanceCostPerUnitLength = 15.0#
            Me.AverageInflation = 4.0#
            Me.AnnualCostIncreaseDueToDerioration = 0.5#
            Me.RevenuePerPassenger = 2.0#
            Me.AverageRevenueIncreasePercent = 3.0#
            Me.AverageTimeFrameForIncrease = 3.0#
            Me.StationOperationalCostPerSquareArea = 5.0#
            Me.StationMaintenanceCostsPerSquareArea = 5.0#
            Me.PurchaseCostPerEngine = 6500000.0#
            Me.PurchaseCostCoaches = 2500000.0#
            Me.ReplacementLifeForTrains = 30.0#
            Me.AnnualVehicleCostMaintenacePercent = 1.0#
            Me.MonthlyAdvertisingRevenuePerTrain = 25000.0#
            Me.MonthlyAdvertisingRevenuePerStation = 45000.0#
            ' With MyU = 1 the two per-distance rates are multiplied by 1.65 (10 → 16.5, 4 → 6.6)
            ' and tunnel maintenance is replaced, not scaled, by 8; any other MyU keeps 10, 4 and
            ' 15.
            If MyU = 1 Then
                Me.TotalOperatingCostPerTrainPerKMorMile *= 1.65
                Me.TravelCostPerTrainPerKMorMile *= 1.65
                Me.TunnelMaintenanceCostPerUnitLength = 8.0#
            End If
        End Sub

        ''' <summary>
        ''' Writes a list of SubwayCostProfiles to XML
        ''' </summary>
        ''' <param name="w">XML writer</param>
        ''' <param name="L">A list of </param>
        ''' <param name="ID"></param>
        ''' <param name="GENNAME"></param>
        ''' <remarks></remarks>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of SubwayOperationalCostProfile), ByRef ID As String, Optional ByVal GENNAME As String = "SubwayOperationalCostProfileList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            ' Starts at -1 and increments before use, so IDs run 0, 1, 2 in list order; an empty
            ' list writes only the wrapper element.
            Dim hh As Integer = -1
            For Each li As SubwayOperationalCostProfile In L
                hh += 1
                li.WriteToXML(w, CStr(hh), "SubwayOperationalCostProfile")
            Next
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Reads a list of SubwayOperationalCostProfile from XML
        ''' </summary>
        ''' <param name="wn"></param>
        ''' <param name="L"></param>
        ''' <remarks></remarks>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of SubwayOperationalCostProfile))
            ' Replaces the caller's list with a new one, so reading into a field discards what it
            ' held; child elements with other names are skipped.
            L = New List(Of SubwayOperationalCostProfile)
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "SubwayOperationalCostProfile"
                        Dim D As New SubwayOperationalCostProfile
                        D.ReadXML(w.ChildNodes)
                        L.Add(D)
                End Select
            Next
        End Sub
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef MyID As String, Optional ByVal GENNAME As String = "SubwayOperationalCostProfile")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", MyID)
            w.WriteElementString("NAME", Me.NAME)
            w.WriteElementString("TotalOperatingCostPerTrainPerKMorMile", CStr(Me.TotalOperatingCostPerTrainPerKMorMile))
            w.WriteElementString("TravelCostPerTrainPerKMorMile", CStr(Me.TravelCostPerTrainPerKMorMile))
            w.WriteElementString("AverageInflation", CStr(Me.AverageInflation))
            w.WriteElementString("TunnelMaintenanceCostPerUnitLength", CStr(Me.TunnelMaintenanceCostPerUnitLength))
            w.WriteElementString("AnnualCostIncreaseDueToDerioration", CStr(Me.AnnualCostIncreaseDueToDerioration))
            w.WriteElementString("RevenuePerPassenger", CStr(Me.RevenuePerPassenger))
            w.WriteElementString("AverageRevenueIncreasePercent", CStr(Me.AverageRevenueIncreasePercent))
            w.WriteElementString("AverageTimeFrameForIncrease", CStr(Me.AverageTimeFrameForIncrease))
            w.WriteElementString("StationOperationalCostPerSquareArea", CStr(Me.StationOperationalCostPerSquareArea))
            w.WriteElementString("StationMaintenanceCostsPerSquareArea", CStr(Me.StationMaintenanceCostsPerSquareArea))
            w.WriteElementString("PurchaseCostCoaches", CStr(Me.PurchaseCostCoaches))
            w.WriteElementString("PurchaseCostPerEngine", CStr(Me.PurchaseCostPerEngine))
            w.WriteElementString("ReplacementLifeForTrains", CStr(Me.ReplacementLifeForTrains))
            ' The element name is spelled AnnualVehicleCostMaintenacePercect, the same text
            ' ReadXML matches, so both sides must change together.
            w.WriteElementString("AnnualVehicleCostMaintenacePercect", CStr(Me.AnnualVehicleCostMaintenacePercent))
            w.WriteElementString("AnnualMaintenanceCostIncreasePercent", CStr(Me.AnnualMaintenanceCostIncreasePercent))
            w.WriteElementString("TAG", Me.TAG)
            w.WriteElementString("RidershipAnnualIncreasePercent", CStr(Me.RidershipAnnualIncreasePercent))
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Only elements that are present change fields. A missing element leaves the value from
        ''' New, which for objects built by ReadXMLlist is the field initializer, not the SetDefault
        ''' value.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "NAME"
                        Me.NAME = w.InnerText()
                    Case "TotalOperatingCostPerTrainPerKMorMile"
                        Me.TotalOperatingCostPerTrainPerKMorMile = CDbl(w.InnerText)
                    Case "TravelCostPerTrainPerKMorMile"
                        Me.TravelCostPerTrainPerKMorMile = CDbl(w.InnerText)
                    Case "AverageInflation"
                        Me.AverageInflation = CDbl(w.InnerText)
                    Case "TunnelMaintenanceCostPerUnitLength"
                        Me.TunnelMaintenanceCostPerUnitLength = CDbl(w.InnerText)
                    Case "AnnualCostIncreaseDueToDerioration"
                        Me.AnnualCostIncreaseDueToDerioration = CDbl(w.InnerText)
                    Case "RevenuePerPassenger"
                        Me.RevenuePerPassenger = CDbl(w.InnerText)
                    Case "AverageRevenueIncreasePercent"
                        Me.AverageRevenueIncreasePercent = CDbl(w.InnerText)
                    Case "AverageTimeFrameForIncrease"
                        Me.AverageTimeFrameForIncrease = CDbl(w.InnerText)
                    Case "StationOperationalCostPerSquareArea"
                        Me.StationOperationalCostPerSquareArea = CDbl(w.InnerText)
                    Case "StationMaintenanceCostsPerSquareArea"
                        Me.StationMaintenanceCostsPerSquareArea = CDbl(w.InnerText)
                    Case "PurchaseCostCoaches"
                        Me.PurchaseCostCoaches = CDbl(w.InnerText)
                    Case "PurchaseCostPerEngine"
                        Me.PurchaseCostPerEngine = CDbl(w.InnerText)
                    Case "ReplacementLifeForTrains"
                        Me.ReplacementLifeForTrains = CDbl(w.InnerText)
                    Case "AnnualVehicleCostMaintenacePercect"
                        Me.AnnualVehicleCostMaintenacePercent = CDbl(w.InnerText)
                    Case "AnnualMaintenanceCostIncreasePercent"
                        Me.AnnualMaintenanceCostIncreasePercent = CDbl(w.InnerText)
                    Case "TAG"
                        Me.TAG = w.InnerText
                    Case "RidershipAnnualIncreasePercent"
                        Me.RidershipAnnualIncreasePercent = CDbl(w.InnerText)
                End Select
            Next

        End Sub


        ''' <summary>
        ''' Linear scan returning the first profile whose TAG equals TAG_TO_MATCH, or Nothing when
        ''' none does; duplicate tags resolve to the earliest entry. L must not be Nothing, since
        ''' For Each over Nothing throws.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef L As List(Of SubwayOperationalCostProfile), ByRef TAG_TO_MATCH As String) As SubwayOperationalCostProfile
            For Each n In L
                If n.TAG = TAG_TO_MATCH Then Return n
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' Service pattern and train make-up for a line. It holds daily timetables in Levels, train
    ''' size, the speed unit and average speeds, and three integer train counts.
    ''' </summary>
    Public Class SubwayOperationalProfile
        Public Name As String
        Public Levels As New List(Of SubwayServiceDailyProfile)
        Public TAG As String
        ''' <summary>
        ''' Both train-size counts are copied by each Clone overload and saved to XML.
        ''' </summary>
        Public VehiclesPerTrain As Integer = 3
        Public PassengersPerVehicle As Integer = 100
        ''' <summary>
        ''' Chooses how GetSpeedInConsistentUnitsPerMinute reads the speed fields: 0 means mph, 1
        ''' means km/h, and the default is km/h.
        ''' </summary>
        Public UnitSpeed As Integer = 1
        Public Const UnitSpeedMPH As Integer = 0
        Public Const UnitSpeedKPH As Integer = 1
        ''' <summary>
        ''' Per-hour speeds in the unit chosen by UnitSpeed.
        ''' </summary>
        Public AverageSpeedRegular As Double = 40.0#
        Public AverageSpeedExpress As Double = 65.0#
        ''' <summary>
        ''' The three train counts are copied by the parameterless Clone and saved to XML, but
        ''' Clone(CloneTag) leaves them at 2, 1 and 2.
        ''' </summary>
        Public TrainsReliabilityPerLine As Integer = 2
        Public TrainsPreventiveMaintenance As Integer = 1
        Public TrainsCorrectiveMaintenance As Integer = 2

        ''' <summary>
        ''' Copies every field, including speeds, speed unit and the three train counts, and clones
        ''' each daily level into a new list.
        ''' </summary>
        Public Function Clone() As SubwayOperationalProfile
            Dim P As New SubwayOperationalProfile
            P.Name = Me.Name
            P.TAG = Me.TAG
            P.VehiclesPerTrain = Me.VehiclesPerTrain
            P.PassengersPerVehicle = Me.PassengersPerVehicle
            P.UnitSpeed = Me.UnitSpeed
            P.AverageSpeedRegular = Me.AverageSpeedRegular
            P.AverageSpeedExpress = Me.AverageSpeedExpress
            P.TrainsCorrectiveMaintenance = Me.TrainsCorrectiveMaintenance
            P.TrainsPreventiveMaintenance = Me.TrainsPreventiveMaintenance
            P.TrainsReliabilityPerLine = Me.TrainsReliabilityPerLine
            For Each l In Me.Levels
                P.Levels.Add(l.clone)
            Next
            Return P
        End Function

        ''' <summary>
        ''' Replaces Levels with a weekend 24-hour level followed by a weekday 24-hour level; TAG
        ''' and the numeric fields are not changed.
        ''' </summary>
        Public Sub SetTypicalNYCprofile()
            Name = "Typical NYC service profile"
            Me.Levels.Clear()
            Dim S As New SubwayServiceDailyProfile
            S.SetTypical24HourWeekend()
            Me.Levels.Add(S)
            Dim S2 As New SubwayServiceDailyProfile
            S2.SetTypical24HourDaily()
            Me.Levels.Add(S2)
        End Sub
        ''' <summary>
        ''' Same weekend-then-weekday order as the NYC preset, using the 18-hour presets.
        ''' </summary>
        Public Sub SetTypicalLondonProfile()
            Name = "Typical London service profile"
            Me.Levels.Clear()
            Dim S As New SubwayServiceDailyProfile
            S.SetTypical18HourWeekend()
            Me.Levels.Add(S)
            Dim S2 As New SubwayServiceDailyProfile
            S2.SetTypical18HourDaily()
            Me.Levels.Add(S2)
        End Sub
        ''' <summary>
        ''' Produces levels identical to the London preset; only Name differs.
        ''' </summary>
        Public Sub SetTypicalAthensProfile()
            Name = "Typical Athens service profile"
            Me.Levels.Clear()
            Dim S As New SubwayServiceDailyProfile
            S.SetTypical18HourWeekend()
            Me.Levels.Add(S)
            Dim S2 As New SubwayServiceDailyProfile
            S2.SetTypical18HourDaily()
            Me.Levels.Add(S2)
        End Sub


        ''' <summary>
        ''' Copies only Name, Levels, the two train-size counts and, with CloneTag True, TAG.
        ''' UnitSpeed, both average speeds and the three train counts take the field defaults: km/h,
        ''' 40, 65, 2, 1 and 2.
        ''' </summary>
        Public Function Clone(Optional ByVal CloneTag As Boolean = True) As SubwayOperationalProfile
            Dim P As New SubwayOperationalProfile
            P.Name = Me.Name
            For Each l In Me.Levels
                P.Levels.Add(l.clone)
            Next
            P.VehiclesPerTrain = Me.VehiclesPerTrain
            P.PassengersPerVehicle = Me.PassengersPerVehicle
            If CloneTag Then P.TAG = Me.TAG
            Return P
        End Function

        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of SubwayOperationalProfile), ByRef ID As String, Optional ByVal GENNAME As String = "SubwayOperationalProfileList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            ' IDs count 0, 1, 2 in list order, as in the other list writers.
            Dim hh As Integer = -1
            For Each li As SubwayOperationalProfile In L
                hh += 1
                li.WriteToXML(w, CStr(hh), "SubwayOperationalProfile")
            Next
            w.WriteEndElement()
        End Sub

        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of SubwayOperationalProfile))
            ' Assigns a new list to the caller's variable, so existing profiles are dropped.
            L = New List(Of SubwayOperationalProfile)
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "SubwayOperationalProfile"
                        Dim D As New SubwayOperationalProfile
                        D.ReadXML(w.ChildNodes)
                        L.Add(D)
                End Select
            Next
        End Sub
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "SubwayOperationalProfile")
            ' A file without UnitSpeed, AverageSpeedRegular or AverageSpeedExpress loads their
            ' field defaults: km/h, 40 and 65.
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("NAME", Name)
            w.WriteElementString("TAG", TAG)
            w.WriteElementString("UnitSpeed", CStr(UnitSpeed))
            w.WriteElementString("AverageSpeedRegular", CStr(AverageSpeedRegular))
            w.WriteElementString("AverageSpeedExpress", CStr(AverageSpeedExpress))
            w.WriteElementString("PassengersPerVehicle", CStr(PassengersPerVehicle))
            w.WriteElementString("VehiclesPerTrain", CStr(VehiclesPerTrain))
            ' Levels nest as one element named Levels with ID List; ReadXML's Levels case hands
            ' its children to SubwayServiceDailyProfile.ReadXMLlist.
            SubwayServiceDailyProfile.WriteXMLlist(w, Me.Levels, "List", "Levels")
            w.WriteElementString("TrainsCorrectiveMaintenance", CStr(TrainsCorrectiveMaintenance))
            w.WriteElementString("TrainsPreventiveMaintenance", CStr(TrainsPreventiveMaintenance))
            w.WriteElementString("TrainsReliabilityPerLine", CStr(TrainsReliabilityPerLine))
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Elements are matched by name in any order; the Levels case replaces the list, so levels
        ''' already present are dropped.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "NAME"
                        Name = w.InnerText()
                    Case "TAG"
                        TAG = w.InnerText
                    Case "PassengersPerVehicle"
                        PassengersPerVehicle = CInt(w.InnerText)
                    Case "VehiclesPerTrain"
                        VehiclesPerTrain = CInt(w.InnerText)
                    Case "UnitSpeed"
                        UnitSpeed = CInt(w.InnerText)
                    Case "AverageSpeedRegular"
                        AverageSpeedRegular = CDbl(w.InnerText)
                    Case "AverageSpeedExpress"
                        AverageSpeedExpress = CDbl(w.InnerText)
                    Case "Levels"
                        SubwayServiceDailyProfile.ReadXMLlist(w.ChildNodes, Me.Levels)
                    Case "TrainsCorrectiveMaintenance"
                        TrainsCorrectiveMaintenance = CInt(w.InnerText)
                    Case "TrainsPreventiveMaintenance"
                        TrainsPreventiveMaintenance = CInt(w.InnerText)
                    Case "TrainsReliabilityPerLine"
                        TrainsReliabilityPerLine = CInt(w.InnerText)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Returns speed in terms of selected unit of measurement
        ''' </summary>
        ''' <param name="MyU">Unit of measurements</param>
        ''' <param name="val">Speed in SI formats</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetSpeedInConsistentUnitsPerMinute(ByRef MyU As Integer, ByRef val As Double) As Double
            ' Converts a per-hour speed to distance per minute in the output units: MyU = 1 gives
            ' feet, any other MyU gives metres. For mph, × 88 gives feet per minute (5280 / 60),
            ' then × 0.3048 gives metres, so 40 mph → 3520 ft/min or about 1072.9 m/min. For km/h,
            ' × 1000/60 gives metres per minute, then × 3.2808 gives feet, so 40 km/h → 666.7
            ' m/min or about 2187.2 ft/min. Any other UnitSpeed returns val unchanged.
            Dim rv As Double = val
            Select Case Me.UnitSpeed
                Case UnitSpeedMPH
                    rv *= 88.0#
                    If MyU <> 1 Then
                        rv *= 0.3048
                    End If
                Case UnitSpeedKPH
                    rv *= 16.666666666666668
                    If MyU = 1 Then
                        rv *= 3.280839895013123
                    End If
            End Select
            Return rv
        End Function

        Public Function GetAverageSpeedInConsistentUnitsPerMinute(ByRef MyU As Integer) As Double
            ' Same conversion applied to AverageSpeedRegular; the express variant below uses
            ' AverageSpeedExpress.
            Return GetSpeedInConsistentUnitsPerMinute(MyU, Me.AverageSpeedRegular)
        End Function
        Public Function GetExpressSpeedInConsistentUnitsPerMinute(ByRef MyU As Integer) As Double
            Return GetSpeedInConsistentUnitsPerMinute(MyU, Me.AverageSpeedExpress)
        End Function
        ''' <summary>
        ''' First profile whose TAG equals TAG_TO_MATCH, or Nothing; L must not be Nothing.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef L As List(Of SubwayOperationalProfile), ByRef TAG_TO_MATCH As String) As SubwayOperationalProfile
            For Each n In L
                If n.TAG = TAG_TO_MATCH Then Return n
            Next
            Return Nothing
        End Function


        ''' <summary>
        ''' Zero-based position of the first entry whose TAG equals MyTag. Returns -1 for a Nothing
        ''' list, an empty list or no match. Unlike ReturnFromTag it accepts Nothing, and it takes
        ''' the tag before the list.
        ''' </summary>
        Public Shared Function ReturnIndexByTag(ByRef MyTag As String, ByRef L As List(Of SubwayOperationalProfile)) As Integer
            If L Is Nothing Then Return -1
            If L.Count = 0 Then Return -1
            For hh As Integer = 0 To L.Count - 1
                If L(hh).TAG = MyTag Then Return hh
            Next
            Return -1
        End Function

    End Class

    ''' <summary>
    ''' Maintains the daily service costs / profiles for a given subway system
    ''' </summary>
    Public Class SubwayServiceDailyProfile
        Public Name As String
        ''' <summary>
        ''' Day numbers 0 to 6 counting from Sunday, matching the DAY_ constants; the presets add
        ''' the literal numbers.
        ''' </summary>
        Public DayOfWeek As New List(Of Integer)
        Public Const DAY_SUNDAY As Integer = 0
        Public Const DAY_MONDAY As Integer = 1
        Public Const DAY_TUESDAY As Integer = 2
        Public Const DAY_WED As Integer = 3
        Public Const DAY_THURSDAY As Integer = 4
        Public Const DAY_FRIDAY As Integer = 5
        Public Const DAY_SAT As Integer = 6
        ''' <summary>
        ''' Consecutive intervals covering one day; each preset starts the first at OLE date 0 and
        ''' starts every later one at the previous end.
        ''' </summary>
        Public TimeLevels As New List(Of SubwayServiceLevel)


        ''' <summary>
        ''' Copies the day numbers into a new list and clones each level, so edits to the copy's
        ''' lists never reach the source.
        ''' </summary>
        Public Function clone() As SubwayServiceDailyProfile
            Dim sd As New SubwayServiceDailyProfile
            sd.Name = Me.Name
            sd.DayOfWeek.AddRange(Me.DayOfWeek)
            For Each t In Me.TimeLevels
                sd.TimeLevels.Add(t.Clone)
            Next
            Return sd
        End Function
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of SubwayServiceDailyProfile), ByRef ID As String, Optional ByVal GENNAME As String = "SubwayServiceDailyProfileList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim hh As Integer = -1
            For Each li As SubwayServiceDailyProfile In L
                hh += 1
                li.WriteToXML(w, CStr(hh), "SubwayServiceDailyProfile")
            Next
            w.WriteEndElement()
        End Sub

        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of SubwayServiceDailyProfile))
            ' Assigns a new list to the caller's variable, dropping existing daily profiles.
            L = New List(Of SubwayServiceDailyProfile)
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "SubwayServiceDailyProfile"
                        Dim D As New SubwayServiceDailyProfile
                        D.ReadXML(w.ChildNodes)
                        L.Add(D)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' DayOfWeek is written through MOD_XML.WriteIntegerListToXML under the name DayOfWeek, and
        ''' TimeLevels nests as a TimeLevels element; ReadXML matches both names.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "SubwayServiceDailyProfile")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("NAME", Me.Name)
            MOD_XML.WriteIntegerListToXML(w, "DayOfWeek", DayOfWeek, "DayList")
            SubwayServiceLevel.WriteXMLlist(w, Me.TimeLevels, "List", "TimeLevels")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' DayOfWeek is read into the existing list by MOD_XML.ReadIntegerListFromXML, while
        ''' TimeLevels receives a new list from ReadXMLlist.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "NAME"
                        Name = w.InnerText()
                    Case "DayOfWeek"
                        MOD_XML.ReadIntegerListFromXML(w, Me.DayOfWeek)
                    Case "TimeLevels"
                        SubwayServiceLevel.ReadXMLlist(w.ChildNodes, Me.TimeLevels)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Weekdays 1 to 5. From midnight: 0–6 inactive, 6–7 every 10 min, 7–9 every 5, 9–16 every
        ''' 7.5, 16–19 every 5 and 19–24 every 10, giving 18 served hours. The last end is OADate
        ''' 1.0, the next midnight.
        ''' </summary>
        Public Sub SetTypical18HourDaily()
            Me.Name = "Typical 18hr daily profile"
            Me.DayOfWeek.Clear()
            Me.DayOfWeek.Add(1)
            Me.DayOfWeek.Add(2)
            Me.DayOfWeek.Add(3)
            Me.DayOfWeek.Add(4)
            Me.DayOfWeek.Add(5)
            Me.TimeLevels.Clear()
            Dim h As New SubwayServiceLevel
            ' The inactive interval keeps the default TrainFrequencyMin of 5, so a frequency is
            ' stored even though the interval is inactive.
            h.IsInactive = True
            ' h keeps its start from New (OADate 0, midnight), so it runs 0–6.
            h.TimeEnd = h.TimeStart.AddHours(6)
            Me.TimeLevels.Add(h)

            Dim h2 As New SubwayServiceLevel
            h2.IsInactive = False
            ' Each start is set from the previous end, so the intervals have no gaps; changing one
            ' duration shifts every later interval.
            h2.TimeStart = h.TimeEnd
            h2.TimeEnd = h2.TimeStart.AddHours(1)
            h2.TrainFrequencyMin = 10
            Me.TimeLevels.Add(h2)

            Dim h3 As New SubwayServiceLevel
            h3.IsInactive = False
            h3.TimeStart = h2.TimeEnd
            h3.TimeEnd = h3.TimeStart.AddHours(2)
            h3.TrainFrequencyMin = 5
            Me.TimeLevels.Add(h3)

            Dim h4 As New SubwayServiceLevel
            h4.IsInactive = False
            h4.TimeStart = h3.TimeEnd
            h4.TimeEnd = h4.TimeStart.AddHours(7)
            h4.TrainFrequencyMin = 7.5
            Me.TimeLevels.Add(h4)


            Dim h5 As New SubwayServiceLevel
            h5.IsInactive = False
            h5.TimeStart = h4.TimeEnd
            h5.TimeEnd = h5.TimeStart.AddHours(3)
            h5.TrainFrequencyMin = 5
            Me.TimeLevels.Add(h5)

            Dim h6 As New SubwayServiceLevel
            h6.IsInactive = False
            h6.TimeStart = h5.TimeEnd
            h6.TimeEnd = h6.TimeStart.AddHours(5)
            h6.TrainFrequencyMin = 10
            Me.TimeLevels.Add(h6)
        End Sub

        ''' <summary>
        ''' Saturday (6) and Sunday (0). From midnight: 0–1 every 10, 1–6 inactive, 6–10 every 10,
        ''' 10–22 every 7.5 and 22–24 every 10, so 19 hours are served.
        ''' </summary>
        Public Sub SetTypical18HourWeekend()
            Me.Name = "Typical 18hr weekend profile"
            Me.DayOfWeek.Clear()
            Me.DayOfWeek.Add(6)
            Me.DayOfWeek.Add(0)
            Me.TimeLevels.Clear()
            Dim h As New SubwayServiceLevel
            h.IsInactive = False
            h.TimeEnd = h.TimeStart.AddHours(1)
            h.TrainFrequencyMin = 10
            Me.TimeLevels.Add(h)

            Dim h2 As New SubwayServiceLevel
            ' h2's start is not taken from h.TimeEnd; it is its own midnight start plus 1 hour,
            ' which is 1:00, the same as h's end.
            h2.TimeStart = h2.TimeStart.AddHours(1)
            h2.IsInactive = True
            h2.TimeEnd = h2.TimeStart.AddHours(5)
            Me.TimeLevels.Add(h2)

            Dim h3 As New SubwayServiceLevel
            h3.IsInactive = False
            h3.TimeStart = h2.TimeEnd
            h3.TimeEnd = h3.TimeStart.AddHours(4)
            h3.TrainFrequencyMin = 10
            Me.TimeLevels.Add(h3)

            Dim h4 As New SubwayServiceLevel
            h4.IsInactive = False
            h4.TimeStart = h3.TimeEnd
            h4.TimeEnd = h4.TimeStart.AddHours(12)
            h4.TrainFrequencyMin = 7.5
            Me.TimeLevels.Add(h4)


            Dim h5 As New SubwayServiceLevel
            h5.IsInactive = False
            h5.TimeStart = h4.TimeEnd
            h5.TimeEnd = h5.TimeStart.AddHours(2)
            h5.TrainFrequencyMin = 10
            Me.TimeLevels.Add(h5)

        End Sub

        ''' <summary>
        ''' Weekdays with all 24 hours served: 0–6 every 15, 6–7 every 10, 7–9 every 5, 9–16 every
        ''' 7.5, 16–19 every 5 and 19–24 every 10.
        ''' </summary>
        Public Sub SetTypical24HourDaily()
            Me.Name = "Typical 24hr daily profile"
            Me.DayOfWeek.Clear()
            Me.DayOfWeek.Add(1)
            Me.DayOfWeek.Add(2)
            Me.DayOfWeek.Add(3)
            Me.DayOfWeek.Add(4)
            Me.DayOfWeek.Add(5)
            Me.TimeLevels.Clear()
            Dim h As New SubwayServiceLevel
            h.IsInactive = False
            h.TimeEnd = h.TimeStart.AddHours(6)
            h.TrainFrequencyMin = 15
            Me.TimeLevels.Add(h)

            Dim h2 As New SubwayServiceLevel
            h2.IsInactive = False
            h2.TimeStart = h.TimeEnd
            h2.TimeEnd = h2.TimeStart.AddHours(1)
            h2.TrainFrequencyMin = 10
            Me.TimeLevels.Add(h2)

            Dim h3 As New SubwayServiceLevel
            h3.IsInactive = False
            h3.TimeStart = h2.TimeEnd
            h3.TimeEnd = h3.TimeStart.AddHours(2)
            h3.TrainFrequencyMin = 5
            Me.TimeLevels.Add(h3)

            Dim h4 As New SubwayServiceLevel
            h4.IsInactive = False
            h4.TimeStart = h3.TimeEnd
            h4.TimeEnd = h4.TimeStart.AddHours(7)
            h4.TrainFrequencyMin = 7.5
            Me.TimeLevels.Add(h4)


            Dim h5 As New SubwayServiceLevel
            h5.IsInactive = False
            h5.TimeStart = h4.TimeEnd
            h5.TimeEnd = h5.TimeStart.AddHours(3)
            h5.TrainFrequencyMin = 5
            Me.TimeLevels.Add(h5)

            Dim h6 As New SubwayServiceLevel
            h6.IsInactive = False
            h6.TimeStart = h5.TimeEnd
            h6.TimeEnd = h6.TimeStart.AddHours(5)
            h6.TrainFrequencyMin = 10
            Me.TimeLevels.Add(h6)
        End Sub
        ''' <summary>
        ''' Weekend with all 24 hours served: 0–6 every 15, 6–10 every 10, 10–22 every 7.5 and 22–24
        ''' every 10.
        ''' </summary>
        Public Sub SetTypical24HourWeekend()
            Me.Name = "Typical 24hr weekend profile"
            Me.DayOfWeek.Clear()
            Me.DayOfWeek.Add(6)
            Me.DayOfWeek.Add(0)
            Me.TimeLevels.Clear()
            Dim h As New SubwayServiceLevel
            h.IsInactive = False
            h.TimeEnd = h.TimeStart.AddHours(6)
            h.TrainFrequencyMin = 15
            Me.TimeLevels.Add(h)

            Dim h2 As New SubwayServiceLevel
            h2.IsInactive = False
            h2.TimeStart = h.TimeEnd
            h2.TimeEnd = h2.TimeStart.AddHours(4)
            h2.TrainFrequencyMin = 10
            Me.TimeLevels.Add(h2)

            Dim h3 As New SubwayServiceLevel
            h3.IsInactive = False
            h3.TimeStart = h2.TimeEnd
            h3.TimeEnd = h3.TimeStart.AddHours(12)
            h3.TrainFrequencyMin = 7.5
            Me.TimeLevels.Add(h3)


            Dim h4 As New SubwayServiceLevel
            h4.IsInactive = False
            h4.TimeStart = h3.TimeEnd
            h4.TimeEnd = h4.TimeStart.AddHours(2)
            h4.TrainFrequencyMin = 10
            Me.TimeLevels.Add(h4)

        End Sub


    End Class

    ''' <summary>
    ''' The Subway service time interval
    ''' </summary>
    Public Class SubwayServiceLevel
        ''' <summary>
        ''' The initializer's Nothing is replaced in New by OADate 0, midnight of 30 December 1899,
        ''' so times act as offsets within that day; 6:00 is 0.25 and the end of a full day is 1.0.
        ''' </summary>
        Public TimeStart As Date = Nothing
        Public TimeEnd As Date = Nothing
        ''' <summary>
        ''' Minutes between trains; an interval left at the default has 5 even when IsInactive is
        ''' True.
        ''' </summary>
        Public TrainFrequencyMin As Double = 5
        Public IsInactive As Boolean = False

        Public Sub New()
            Me.TimeStart = Date.FromOADate(0)
            Me.TimeEnd = Date.FromOADate(0)
        End Sub

        Public Function Clone() As SubwayServiceLevel
            ' New sets both times to OADate 0, and then every field is overwritten from the
            ' source.
            Dim RV As New SubwayServiceLevel
            RV.TimeStart = Me.TimeStart
            RV.TimeEnd = Me.TimeEnd
            RV.TrainFrequencyMin = Me.TrainFrequencyMin
            RV.IsInactive = Me.IsInactive
            Return RV
        End Function
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of SubwayServiceLevel), ByRef ID As String, Optional ByVal GENNAME As String = "SubwayServiceLevelList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim hh As Integer = -1
            For Each li As SubwayServiceLevel In L
                hh += 1
                li.WriteToXML(w, CStr(hh), "SubwayServiceLevel")
            Next
            w.WriteEndElement()
        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of SubwayServiceLevel))
            L = New List(Of SubwayServiceLevel)
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "SubwayServiceLevel"
                        Dim D As New SubwayServiceLevel
                        D.ReadXML(w.ChildNodes)
                        L.Add(D)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Times are saved as OLE Automation date numbers and rebuilt with Date.FromOADate, so 6:00
        ''' is stored as 0.25. IsInactive is saved as the text CStr gives a Boolean, which CBool
        ''' reads back.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "SubwayServiceLevel")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("TrainFrequencyMin", CStr(TrainFrequencyMin))
            w.WriteElementString("IsInactive", CStr(IsInactive))
            w.WriteElementString("TimeStart", CStr(TimeStart.ToOADate))
            w.WriteElementString("TimeEnd", CStr(TimeEnd.ToOADate))
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Missing elements keep the values from New: frequency 5, active, and both times at OADate
        ''' 0.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "TrainFrequencyMin"
                        TrainFrequencyMin = CDbl(w.InnerText)
                    Case "IsInactive"
                        IsInactive = CBool(w.InnerText)
                    Case "TimeStart"
                        Dim t1 As Double = CDbl(w.InnerText)
                        TimeStart = Date.FromOADate(t1)
                    Case "TimeEnd"
                        Dim t1 As Double = CDbl(w.InnerText)
                        TimeEnd = Date.FromOADate(t1)
                End Select
            Next

        End Sub
    End Class

    ''' <summary>
    ''' Set of train dimensions and performance figures with defaults; unlike the other classes in
    ''' this module it has no Clone or XML methods, so nothing here copies or saves it.
    ''' </summary>
    Public Class TrainProfile
        Public NAME As String = "Typical"
        Public WeightOfEngine As Double = 55000
        Public WeightOfCars As Double = 28000
        Public EngineLength As Double = 12
        Public CarLength As Double = 12
        Public distanceBetween As Double = 1
        Public NumberOfCars As Double = 3
        Public Width As Double = 2
        Public TopSpeed As Double = 80
        Public EngineHorsePower As Double = 1200
    End Class

    ''' <summary>
    ''' Maintains the Annualized Costs per year for a subway system
    ''' </summary>
    Public Class SubwayAnnualCostResults
        ''' <summary>
        ''' Shown in the Year column by GenerateTable and GenerateTableRidership.
        ''' </summary>
        Public YearNumber As Double
        Public YearDate As Date
        ''' <summary>
        ''' Reported as Total cost; this class stores it as given and does not sum the cost fields
        ''' into it.
        ''' </summary>
        Public TotalAnnualCost As Double
        Public TrainTotalOperatingCost As Double = 0
        Public TrainTravelCost As Double = 0
        Public TunnelMaintenanceCost As Double = 0
        Public StationMaintenanceCost As Double = 0
        Public StationOperationalCost As Double = 0
        Public OtherOperationalCosts As Double = 0
        Public TrainMaintainanceCost As Double = 0
        Public TrainPurchaseCost As Double = 0
        ''' <summary>
        ''' Reported as Revenue; stored as given, not summed from the Revenue fields by this class.
        ''' </summary>
        Public TotalRevenue As Double = 0
        Public RevenueFares As Double = 0
        Public RevenueAdvertizingTrains As Double = 0
        Public RevenueAdvertizingStations As Double = 0
        Public RevenueSubsidy As Double = 0
        Public RevenueParking As Double = 0
        ''' <summary>
        ''' Ticket counts by pass type; GenerateTableRidership is the only reader in this module.
        ''' </summary>
        Public TicketsYearly As Integer = 0
        Public TicketsMonthly As Integer = 0
        Public TicketsWeekly As Integer = 0
        Public TicketsDaily As Integer = 0
        Public TicketsSingle As Integer = 0


        ''' <summary>
        ''' MemberwiseClone gives an independent copy here because every field is a Double, Integer
        ''' or Date value.
        ''' </summary>
        Public Function Clone() As SubwayAnnualCostResults
            Dim RV As New SubwayAnnualCostResults
            RV = CType(MemberwiseClone(), SubwayAnnualCostResults)
            Return RV
        End Function
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of SubwayAnnualCostResults), ByRef ID As String, Optional ByRef Genname As String = "SubwayAnnualCostResultsList")
            w.WriteStartElement(Genname)
            w.WriteAttributeString("ID", ID)
            Dim hh As Integer = -1
            ' IDs count 0, 1, 2 in list order.
            For Each li As SubwayAnnualCostResults In L
                hh += 1
                li.WriteToXML(w, CStr(hh), "SubwayAnnualCostResults")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Unlike the other list readers, this appends to the list it is given and creates one only
        ''' when L is Nothing; SubwayTotalCostResults.ReadXML passes a fresh list first.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of SubwayAnnualCostResults))
            If L Is Nothing Then
                L = New List(Of SubwayAnnualCostResults)
            End If
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "SubwayAnnualCostResults"
                        Dim D As New SubwayAnnualCostResults
                        ' D is passed ByRef and replaced by the deserialized object, so the list
                        ' receives the imported instance, or the blank D when no SerializedData
                        ' element exists.
                        ReadXML(w.ChildNodes, D)
                        L.Add(D)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Stores the whole object as one serialized XML string inside a SerializedData element,
        ''' and the writer escapes its markup as text. Which fields are kept is decided by the
        ''' DeepExLink serializer, not by per-field elements here.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef Genname As String = "SubwayAnnualCostResults")
            w.WriteStartElement(Genname)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("SerializedData", Me.ExportToXmlString(True))
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Replaces o with a new object built from the SerializedData text; without that element o
        ''' stays as passed.
        ''' </summary>
        Public Shared Sub ReadXML(ByRef wn As Xml.XmlNodeList, ByRef o As SubwayAnnualCostResults)
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "SerializedData"
                        o = ImportFromXml(w.InnerText)
                End Select
            Next
        End Sub

        Public Function ExportToXmlString(ByVal omitDeclaration As Boolean) As String
            Return DeepExLink.Utilities.XML.ExportToXMLstring(Me, omitDeclaration)
        End Function

        Public Shared Function ImportFromXml(ByVal xmlString As String) As SubwayAnnualCostResults
            ' Counterpart of ExportToXmlString; ReadXML uses it to rebuild objects from the
            ' embedded text.
            Return DeepExLink.Utilities.XML.ImportFromXMLString(Of SubwayAnnualCostResults)(xmlString)
        End Function


    End Class
    ''' <summary>
    ''' Maintains the Total Annualized costs and the costs per year for the lifetime of a subway alignment
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SubwayTotalCostResults
        ''' <summary>
        ''' Whole-life totals, shown in the second column of GenerateTable and saved under the
        ''' element name Total.
        ''' </summary>
        Public TOTAL As New SubwayAnnualCostResults
        Public NoTrainsRunning As Integer
        Public NoTrainsTotal As Integer
        Public NoStations As Integer
        ''' <summary>
        ''' One entry per year; the table methods add one column per entry in list order, not sorted
        ''' by YearNumber.
        ''' </summary>
        Public Yearly As New List(Of SubwayAnnualCostResults)
        ''' <summary>
        ''' Link text to an alignment, copied and saved unchanged.
        ''' </summary>
        Public TAG_TO_SUBWAY_ALIGNMENT As String
        Public IsExistingLine As Boolean
        ''' <summary>
        ''' Generates a table as a string array for the total costs
        ''' </summary>
        ''' <param name="cur1">Currency </param>
        ''' <param name="ReportTypeNumber">If set to 1 then amounts are in millions of $</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GenerateTable(ByVal cur1 As String, ByVal ReportTypeNumber As Integer) As String(,)
            ' Columns are the header, the TOTAL column, then one per year, so col1 = Count + 1 is
            ' the last index; 25 years give indices 0 to 26.
            Dim col1 As Integer = 1 + Me.Yearly.Count
            Dim digits As Integer = 2
            ' Highest row index: rows 0 to 10 hold Year, nine cost lines and Revenue.
            Dim ColQty As Integer = 10
            ' The first index is the row and the second is the column; VB bounds are inclusive, so
            ' this is 11 rows by Count + 2 columns.
            Dim _Table(ColQty, col1) As String

            Dim c As Integer = 0
            Dim multfactor As Double = 1

            Dim ccu As String = cur1
            ' cur1 is ByVal, so the " mil." suffix it takes for the headers stays here.
            ' Dividing by 1,000,000 and rounding to two places shows 12,345,678 as 12.35.
            If ReportTypeNumber = 1 Then
                multfactor = 1000000
                cur1 = ccu & " mil."
            End If

            c = 0
            _Table(0, c) = "Year" : _Table(1, c) = "Total cost " & cur1
            _Table(2, c) = "Train Purchase " & cur1 : _Table(3, c) = "Train Operational " & cur1
            _Table(4, c) = "Train Travel " & cur1 : _Table(5, c) = "Train maintenance " & cur1
            _Table(6, c) = "Station Operational " & cur1 : _Table(7, c) = "Station Maintenance " & cur1
            _Table(8, c) = "Tunnel Maintenance " & cur1 : _Table(9, c) = "Other Costs " & cur1
            _Table(10, c) = "Revenue " & cur1

            c = c + 1
            ' Totals column label, for example "From 1 to 25" for 25 yearly entries; it comes from
            ' the count, not from the entries' YearNumber values.
            _Table(0, c) = "From 1 to " & CStr(Yearly.Count)
            _Table(1, c) = CStr(Math.Round(Me.TOTAL.TotalAnnualCost / multfactor, digits))
            _Table(2, c) = CStr(Math.Round(Me.TOTAL.TrainPurchaseCost / multfactor, digits))
            _Table(3, c) = CStr(Math.Round(Me.TOTAL.TrainTotalOperatingCost / multfactor, digits))
            _Table(4, c) = CStr(Math.Round(Me.TOTAL.TrainTravelCost / multfactor, digits))
            _Table(5, c) = CStr(Math.Round(Me.TOTAL.TrainMaintainanceCost / multfactor, digits))
            _Table(6, c) = CStr(Math.Round(Me.TOTAL.StationOperationalCost / multfactor, digits))
            _Table(7, c) = CStr(Math.Round(Me.TOTAL.StationMaintenanceCost / multfactor, digits))
            _Table(8, c) = CStr(Math.Round(Me.TOTAL.TunnelMaintenanceCost / multfactor, digits))
            _Table(9, c) = CStr(Math.Round(Me.TOTAL.OtherOperationalCosts / multfactor, digits))
            _Table(10, c) = CStr(Math.Round(Me.TOTAL.TotalRevenue / multfactor, digits))

            ' Each year fills the next column with the same divisor and rounding as the totals.
            For Each n In Me.Yearly
                c = c + 1
                _Table(0, c) = CStr(n.YearNumber)
                _Table(1, c) = CStr(Math.Round(n.TotalAnnualCost / multfactor, digits))
                _Table(2, c) = CStr(Math.Round(n.TrainPurchaseCost / multfactor, digits))
                _Table(3, c) = CStr(Math.Round(n.TrainTotalOperatingCost / multfactor, digits))
                _Table(4, c) = CStr(Math.Round(n.TrainTravelCost / multfactor, digits))
                _Table(5, c) = CStr(Math.Round(n.TrainMaintainanceCost / multfactor, digits))
                _Table(6, c) = CStr(Math.Round(n.StationOperationalCost / multfactor, digits))
                _Table(7, c) = CStr(Math.Round(n.StationMaintenanceCost / multfactor, digits))
                _Table(8, c) = CStr(Math.Round(n.TunnelMaintenanceCost / multfactor, digits))
                _Table(9, c) = CStr(Math.Round(n.OtherOperationalCosts / multfactor, digits))
                _Table(10, c) = CStr(Math.Round(n.TotalRevenue / multfactor, digits))
            Next
            Return _Table
        End Function
        ''' <summary>
        ''' Generates a table for trains and stations
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GenerateTableTrains() As String(,)
            Dim ColQty As Integer = 3

            ' Two rows (label and value) by four columns: the header, then total trains, running
            ' trains and stations.
            Dim _Table(1, ColQty) As String
            Dim c As Integer = Nothing

            c = 0
            _Table(0, c) = "Parameter" : _Table(1, c) = "Value"
            c = c + 1 : _Table(0, c) = "Total No. trains" : _Table(1, c) = CStr(NoTrainsTotal)
            c = c + 1 : _Table(0, c) = "Total Oper. trains" : _Table(1, c) = CStr(NoTrainsRunning)
            c = c + 1 : _Table(0, c) = "Total No. Stations" : _Table(1, c) = CStr(NoStations)
            Return _Table
        End Function
        ''' <summary>
        ''' TOTAL and every yearly entry are cloned, so the copy can be changed without touching the
        ''' source.
        ''' </summary>
        Public Function Clone() As SubwayTotalCostResults
            Dim RV As New SubwayTotalCostResults
            RV.TOTAL = Me.TOTAL.Clone
            RV.NoTrainsRunning = Me.NoTrainsRunning
            RV.NoTrainsTotal = Me.NoTrainsTotal
            RV.NoStations = Me.NoStations
            RV.TAG_TO_SUBWAY_ALIGNMENT = Me.TAG_TO_SUBWAY_ALIGNMENT
            RV.IsExistingLine = Me.IsExistingLine
            For Each o In Me.Yearly
                RV.Yearly.Add(o.Clone)
            Next

            Return RV
        End Function
        ''' <summary>
        ''' Generates a Table for Ridership
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GenerateTableRidership() As String(,)
            ' 1 + Count - 1 equals Count: column 0 is the header and years fill columns 1 to
            ' Count, with no totals column in this table.
            Dim col1 As Integer = 1 + Me.Yearly.Count - 1
            Dim digits As Integer = 2
            Dim ColQty As Integer = 5
            ' Six rows: Year and five ticket types; the columns follow the same row-then-column
            ' order as GenerateTable.
            Dim _Table(ColQty, col1) As String

            Dim c As Integer = Nothing
            Dim multfactor As Double = 1

            c = 0
            _Table(0, c) = "Year" : _Table(1, c) = "Tickets Yearly" : _Table(2, c) = "Tickets Monthly"
            _Table(3, c) = "Tickets Weekly" : _Table(4, c) = "Tickets Daily" : _Table(5, c) = "Tickets Single"

            For Each n In Me.Yearly
                c = c + 1
                _Table(0, c) = CStr(n.YearNumber)
                _Table(1, c) = CStr(n.TicketsYearly)
                _Table(2, c) = CStr(n.TicketsMonthly)
                _Table(3, c) = CStr(n.TicketsWeekly)
                _Table(4, c) = CStr(n.TicketsDaily)
                _Table(5, c) = CStr(n.TicketsSingle)
            Next
            Return _Table
        End Function


        ' -------------------XML Support -------------------------------
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "SubwayTotalCostResults")
            ' ReadXML matches by name, so TOTAL must be written as Total and the list as Yearly to
            ' match its Case labels.
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Me.TOTAL.WriteToXML(w, "Total", "Total")
            w.WriteElementString("NoTrainsRunning", CStr(Me.NoTrainsRunning))
            w.WriteElementString("NoTrainsTotal", CStr(Me.NoTrainsTotal))
            w.WriteElementString("NoStations", CStr(Me.NoStations))
            w.WriteElementString("TAG_TO_SUBWAY_ALIGNMENT", Me.TAG_TO_SUBWAY_ALIGNMENT)
            w.WriteElementString("IsExistingLine", CStr(Me.IsExistingLine))
            SubwayAnnualCostResults.WriteXMLlist(w, Me.Yearly, "Yearly", "Yearly")
            w.WriteEndElement()
        End Sub


        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            ' Starts from a new Yearly list because SubwayAnnualCostResults.ReadXMLlist appends to
            ' the list it is given.
            Me.Yearly = New List(Of SubwayAnnualCostResults)
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "Total"
                        ' Me.TOTAL is passed ByRef, so the field itself receives the newly
                        ' deserialized object; without a Total element it keeps its current value.
                        SubwayAnnualCostResults.ReadXML(w.ChildNodes, Me.TOTAL)
                    Case "NoTrainsRunning"
                        Me.NoTrainsRunning = CInt(w.InnerText)
                    Case "NoTrainsTotal"
                        Me.NoTrainsTotal = CInt(w.InnerText)
                    Case "NoStations"
                        Me.NoStations = CInt(w.InnerText)
                    Case "TAG_TO_SUBWAY_ALIGNMENT"
                        Me.TAG_TO_SUBWAY_ALIGNMENT = w.InnerText
                    Case "IsExistingLine"
                        Me.IsExistingLine = CBool(w.InnerText)
                    Case "Yearly"
                        SubwayAnnualCostResults.ReadXMLlist(w.ChildNodes, Me.Yearly)
                End Select
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Holds Ridership profiles for a given city
    ''' </summary>
    Public Class RiderShipResponseProfileCostHolder
        Public Name As String
        ''' <summary>
        ''' Ridership response levels, one per category 1 to 4 in the presets;
        ''' ReturnProfileFromRequestedLevel picks one by CAT.
        ''' </summary>
        Public Levels As New List(Of RidershipResponseProfile)
        Public TAG As String
        ''' <summary>
        ''' Fares stay 0 unless a city preset or a file sets them; the presets never set FareAirport
        ''' or DailyAirportTickets.
        ''' </summary>
        Public FareAnnual As Double
        Public FareMonthly As Double
        Public FareWeekly As Double
        Public FareDaily As Double
        Public FareSingle As Double
        Public FareAirport As Double
        Public DailyAirportTickets As Integer
        ''' <summary>
        ''' Shared counter starting at -1, so the first tag is RIDRSH_0. WriteXMLlist saves it and
        ''' ReadXMLlist restores it.
        ''' </summary>
        Public Shared CounterNextItem As Integer = -1
        Public Shared Function GetNextTag() As String
            ' The counter is incremented before formatting: -1 → 0 gives RIDRSH_0, and the next
            ' call gives RIDRSH_1.
            CounterNextItem = CounterNextItem + 1
            Return "RIDRSH_" & CounterNextItem
        End Function

        Public Function Clone() As RiderShipResponseProfileCostHolder
            ' Copies fares and tag and builds a new Levels list of cloned levels.
            Dim p As New RiderShipResponseProfileCostHolder
            p.Name = Me.Name
            p.TAG = Me.TAG
            p.FareAirport = Me.FareAirport
            p.FareMonthly = Me.FareMonthly
            p.FareAnnual = Me.FareAnnual
            p.FareDaily = Me.FareDaily
            p.FareSingle = Me.FareSingle
            p.FareWeekly = Me.FareWeekly
            p.DailyAirportTickets = Me.DailyAirportTickets
            For Each l In Me.Levels
                p.Levels.Add(l.Clone)
            Next
            Return p
        End Function
        ''' <summary>
        ''' Builds a holder with a fresh tag and the four category levels, then applies the fare
        ''' preset whose city text matches OptCity exactly (New York, London or Athens). Any other
        ''' text leaves Name as Default and all fares at 0, though a tag is still drawn.
        ''' </summary>
        Public Shared Function SetDefault(ByVal OptCity As String) As RiderShipResponseProfileCostHolder
            Dim RSP As New RiderShipResponseProfileCostHolder
            RSP.Name = "Default"
            RSP.TAG = GetNextTag()
            RSP.Levels.Clear()

            RSP.Levels.Add(RidershipResponseProfile.SetCategoryOne)
            RSP.Levels.Add(RidershipResponseProfile.SetCategoryTwo)
            RSP.Levels.Add(RidershipResponseProfile.SetCategoryThree)
            RSP.Levels.Add(RidershipResponseProfile.SetCategoryFour)
            Select Case OptCity
                Case "New York"
                    RSP.SetDefaultCostsNYC()
                Case "London"
                    RSP.SetDefaultCostsLondon()
                Case "Athens"
                    RSP.SetDefaultCostAthens()
            End Select
            Return RSP
        End Function

        ''' <summary>
        ''' Replaces Name and the five fares only; airport values and levels are left unchanged.
        ''' </summary>
        Public Sub SetDefaultCostsNYC()
            Me.Name = "NYC-MTA"
            Me.FareAnnual = 1524
            Me.FareMonthly = 127
            Me.FareWeekly = 33
            Me.FareDaily = 10
            Me.FareSingle = 2.75

        End Sub
        Public Sub SetDefaultCostsLondon()
            Me.Name = "London"
            Me.FareAnnual = 1536
            Me.FareMonthly = 147.5
            Me.FareWeekly = 38.4
            Me.FareDaily = 14.4
            Me.FareSingle = 7.7
        End Sub
        Public Sub SetDefaultCostAthens()
            Me.Name = "Athens"
            Me.FareAnnual = 300
            Me.FareMonthly = 27
            Me.FareWeekly = 11.48
            Me.FareDaily = 4.1
            Me.FareSingle = 1.2
        End Sub


        ''' <summary>
        ''' Three holders in the order New York, London, Athens; from a fresh counter their tags are
        ''' RIDRSH_0, RIDRSH_1 and RIDRSH_2, and later calls continue the numbering.
        ''' </summary>
        Public Shared Function SetDefaultSets() As List(Of RiderShipResponseProfileCostHolder)
            Dim r As New List(Of RiderShipResponseProfileCostHolder)
            r.Add(SetDefault("New York"))
            r.Add(SetDefault("London"))
            r.Add(SetDefault("Athens"))
            Return r
        End Function

        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of RiderShipResponseProfileCostHolder), ByRef ID As String, Optional ByVal GENNAME As String = "RidershipResponseProfileCostHolderList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim hh As Integer = -1
            ' The counter is written inside the list element before the entries, and ReadXMLlist
            ' restores it, so tags issued after a load continue from it.
            w.WriteElementString("CounterNextItem", CStr(CounterNextItem))
            For Each li As RiderShipResponseProfileCostHolder In L
                hh += 1
                li.WriteToXML(w, CStr(hh), "RidershipResponseProfileCostHolder")
            Next
            w.WriteEndElement()
        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of RiderShipResponseProfileCostHolder))
            ' Assigns a new list to the caller's variable; the counter element and the entries are
            ' matched by name in any order.
            L = New List(Of RiderShipResponseProfileCostHolder)
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "CounterNextItem"
                        CounterNextItem = CInt(w.InnerText)
                    Case "RidershipResponseProfileCostHolder"
                        Dim D As New RiderShipResponseProfileCostHolder
                        D.ReadXML(w.ChildNodes)
                        L.Add(D)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Levels are written as repeated elements named Levels with no wrapper list element, and
        ''' ReadXML adds one level for each such element.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "RidershipResponseProfileCostHolder")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Me.Name)
            w.WriteElementString("Tag", Me.TAG)
            w.WriteElementString("FareAnnual", CStr(Me.FareAnnual))
            w.WriteElementString("FareMonthly", CStr(Me.FareMonthly))
            w.WriteElementString("FareWeekly", CStr(Me.FareWeekly))
            w.WriteElementString("FareDaily", CStr(Me.FareDaily))
            w.WriteElementString("FareSingle", CStr(Me.FareSingle))
            w.WriteElementString("FareAirport", CStr(Me.FareAirport))
            w.WriteElementString("DailyAirportTickets", CStr(Me.DailyAirportTickets))

            Dim hh As Integer = -1
            For Each li As RidershipResponseProfile In Me.Levels
                hh += 1
                li.WriteToXML(w, CStr(hh), "Levels")
            Next
            w.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            ' Clearing first keeps levels from doubling when a used holder is read into; other
            ' fields keep their values when their elements are missing.
            Me.Levels.Clear()
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "Name"
                        Me.Name = w.InnerText()
                    Case "Tag"
                        Me.TAG = w.InnerText
                    Case "FareAnnual"
                        Me.FareAnnual = CDbl(w.InnerText)
                    Case "FareMonthly"
                        Me.FareMonthly = CDbl(w.InnerText)
                    Case "FareWeekly"
                        Me.FareWeekly = CDbl(w.InnerText)
                    Case "FareDaily"
                        Me.FareDaily = CDbl(w.InnerText)
                    Case "FareSingle"
                        Me.FareSingle = CDbl(w.InnerText)
                    Case "FareAirport"
                        Me.FareAirport = CDbl(w.InnerText)
                    Case "DailyAirportTickets"
                        Me.DailyAirportTickets = CInt(w.InnerText)
                    Case "Levels"
                        Dim D As New RidershipResponseProfile
                        D.ReadFromXML(w.ChildNodes)
                        Me.Levels.Add(D)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Returns the first level whose CAT equals MyLevel, or Nothing; with the presets, 1 to 4
        ''' match and any other value returns Nothing.
        ''' </summary>
        Public Function ReturnProfileFromRequestedLevel(ByRef MyLevel As Integer) As RidershipResponseProfile
            For Each l In Me.Levels
                If l.CAT = MyLevel Then Return l
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' First holder whose TAG equals Tag_to_match, or Nothing; L must not be Nothing.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef L As List(Of RiderShipResponseProfileCostHolder), ByRef Tag_to_match As String) As RiderShipResponseProfileCostHolder
            For Each k In L
                If k.TAG = Tag_to_match Then
                    Return k
                End If
            Next
            Return Nothing
        End Function
    End Class


    ''' <summary>
    ''' Maintains the ridership response profile to various subway costs
    ''' </summary>
    Public Class RidershipResponseProfile
        ''' <summary>
        ''' Category number matched by ReturnProfileFromRequestedLevel; the presets use 1 to 4.
        ''' </summary>
        Public CAT As Integer
        ''' <summary>
        ''' The Convert fields hold decimal fractions such as 0.2 and 0.3; the No fields hold
        ''' integer counts.
        ''' </summary>
        Public ConvertYearly As Double
        Public ConvertMonthly As Double
        ''' <summary>
        ''' Every preset keeps NoMonths, NoWeeks and NoDaily at their defaults of 8, 24 and 30; only
        ''' NoSingle is set per category.
        ''' </summary>
        Public NoMonths As Integer = 8
        Public ConvertWeekly As Double
        Public NoWeeks As Integer = 24
        Public ConvertDaily As Double = 0
        Public NoDaily As Integer = 30
        Public ConvertSingle As Double = 0
        Public NoSingle As Integer = 5

        Public Function Clone() As RidershipResponseProfile
            ' Copies all ten fields; every one is a number, so the copy shares nothing with the
            ' source.
            Dim p As New RidershipResponseProfile
            p.CAT = Me.CAT
            p.ConvertYearly = Me.ConvertYearly
            p.ConvertDaily = Me.ConvertDaily
            p.ConvertMonthly = Me.ConvertMonthly
            p.ConvertSingle = Me.ConvertSingle
            p.ConvertWeekly = Me.ConvertWeekly
            p.NoDaily = Me.NoDaily
            p.NoMonths = Me.NoMonths
            p.NoSingle = Me.NoSingle
            p.NoWeeks = Me.NoWeeks
            Return p
        End Function
        ''' <summary>
        ''' Each category factory returns a new object, so changing one holder's levels never
        ''' affects another holder.
        ''' </summary>
        Public Shared Function SetCategoryOne() As RidershipResponseProfile
            Dim RR As New RidershipResponseProfile
            RR.CAT = 1
            RR.ConvertYearly = 0.2
            RR.ConvertMonthly = 0.3
            RR.ConvertWeekly = 0.1
            RR.ConvertDaily = 0.05
            RR.ConvertSingle = 0.1
            RR.NoSingle = 7

            Return RR
        End Function
        Public Shared Function SetCategoryTwo() As RidershipResponseProfile
            Dim RR As New RidershipResponseProfile
            RR.CAT = 2
            RR.ConvertYearly = 0.1
            RR.ConvertMonthly = 0.2
            RR.ConvertWeekly = 0.15
            RR.ConvertDaily = 0.1
            RR.ConvertSingle = 0.075
            RR.NoSingle = 15
            Return RR
        End Function
        Public Shared Function SetCategoryThree() As RidershipResponseProfile
            Dim RR As New RidershipResponseProfile
            RR.CAT = 3
            RR.ConvertYearly = 0.05
            RR.ConvertMonthly = 0.1
            RR.ConvertWeekly = 0.1
            RR.ConvertDaily = 0.05
            RR.ConvertSingle = 0.025
            RR.NoSingle = 15
            Return RR
        End Function
        ''' <summary>
        ''' Category 4 sets ConvertYearly to 0, and its largest fraction is ConvertSingle at 0.2.
        ''' </summary>
        Public Shared Function SetCategoryFour() As RidershipResponseProfile
            Dim RR As New RidershipResponseProfile
            RR.CAT = 4
            RR.ConvertYearly = 0.0
            RR.ConvertMonthly = 0.05
            RR.ConvertWeekly = 0.05
            RR.ConvertDaily = 0.1
            RR.ConvertSingle = 0.2
            RR.NoSingle = 10
            Return RR
        End Function

        ''' <summary>
        ''' Elements are named after the fields, matching ReadFromXML's Case labels; when called
        ''' from the holder, GENNAME is Levels.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "RidershipResponseProfile")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("CAT", CStr(Me.CAT))
            w.WriteElementString("ConvertYearly", CStr(Me.ConvertYearly))
            w.WriteElementString("ConvertMonthly", CStr(Me.ConvertMonthly))
            w.WriteElementString("NoMonths", CStr(Me.NoMonths))
            w.WriteElementString("ConvertWeekly", CStr(Me.ConvertWeekly))
            w.WriteElementString("NoWeeks", CStr(Me.NoWeeks))
            w.WriteElementString("ConvertDaily", CStr(Me.ConvertDaily))
            w.WriteElementString("NoDaily", CStr(Me.NoDaily))
            w.WriteElementString("ConvertSingle", CStr(Me.ConvertSingle))
            w.WriteElementString("NoSingle", CStr(Me.NoSingle))
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Reads into the current object and keeps existing values for missing elements; a new
        ''' object keeps NoMonths 8, NoWeeks 24, NoDaily 30 and NoSingle 5 when those elements are
        ''' absent.
        ''' </summary>
        Public Sub ReadFromXML(ByRef wn As Xml.XmlNodeList)
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "CAT"
                        Me.CAT = CInt(w.InnerText)
                    Case "ConvertYearly"
                        Me.ConvertYearly = CDbl(w.InnerText)
                    Case "ConvertMonthly"
                        Me.ConvertMonthly = CDbl(w.InnerText)
                    Case "NoMonths"
                        Me.NoMonths = CInt(w.InnerText)
                    Case "ConvertWeekly"
                        Me.ConvertWeekly = CDbl(w.InnerText)
                    Case "NoWeeks"
                        Me.NoWeeks = CInt(w.InnerText)
                    Case "ConvertDaily"
                        Me.ConvertDaily = CDbl(w.InnerText)
                    Case "NoDaily"
                        Me.NoDaily = CInt(w.InnerText)
                    Case "ConvertSingle"
                        Me.ConvertSingle = CDbl(w.InnerText)
                    Case "NoSingle"
                        Me.NoSingle = CInt(w.InnerText)
                End Select
            Next

        End Sub
    End Class


End Module
End Namespace
