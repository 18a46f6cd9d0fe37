' Estimates how many trains each subway line needs, how far they run in a year, and what the lines
' cost and earn over their design life. Annual train distance comes from walking the operational
' profile's daily profiles and time levels, asking for a train count at each level's frequency.
' The line entry point combines that distance with tunnel length, station floor area and fleet
' size into a year-one cost, then grows it year by year. It then sums every line into overall and
' new-line totals. Revenue is computed last, because it reads the yearly lists and the train and
' station totals that the aggregation fills.
Imports DEEPEX2014

Namespace DEEPEX2014
Module MOD_SubwayOperationsCalculator
    Public Class SubwayOperationsCalculator

        ''' <summary>
        ''' Picks the train-count method: a Nothing RL always forces the speed-based method 0. With
        ''' a non-Nothing RL, MyMethod 1 uses the routed result, and any other value matches no
        ''' case, so x stays 0.
        ''' </summary>
        Public Shared Function CalculateNoOfTrainsFromSubwayLineComplete(ByRef SA As MOD_SubwayAlignment.SubwayAlignment, ByRef o As MOD_SubwayOperationalCost.SubwayOperationalProfile, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef requestedFrequency As Double, ByRef AverageSpeedReturn As Double, ByRef RL As MOD_RoutingCalculator.RailLineTravelResult, MyMethod As Integer) As Integer
            Dim x As Integer
            Select Case If(RL Is Nothing, 0, MyMethod)
                Case 0 'use simple
                    x = CalculateNoOfTrainsFromSubwayLineSimple(SA, o, MyI, requestedFrequency, AverageSpeedReturn)
                Case 1 'use rail line travel result
                    x = CalculateNoOfTrainsFromSubwayLineWithRailLineResult(SA, MyI, requestedFrequency, AverageSpeedReturn, RL)
            End Select
            Return x
        End Function
        ''' <summary>
        ''' Counts trains so that one leaves every requestedFrequency minutes, using the profile's
        ''' average speed converted to the project's unit system; the speed is also handed back
        ''' through AverageSpeedReturn for the distance calculation.
        ''' </summary>
        Public Shared Function CalculateNoOfTrainsFromSubwayLineSimple(ByRef SA As MOD_SubwayAlignment.SubwayAlignment, ByRef o As MOD_SubwayOperationalCost.SubwayOperationalProfile, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef requestedFrequency As Double, ByRef AverageSpeedReturn As Double) As Integer

            Dim LINE_LENGTH As Double = SA.GetLength()
            Dim travelSpeedPerMinFileUnits As Double = o.GetAverageSpeedInConsistentUnitsPerMinute(MyI.UnitSystem)

            Dim travelSpeedPerMin As Double = travelSpeedPerMinFileUnits
            ' Derived one-way trip time in minutes; it feeds nothing else in this method.
            Dim timeOneWayFromSpeedMin As Double = LINE_LENGTH / travelSpeedPerMin 'in minutes


            Dim NOSTATIONS As Integer = SA.Stations.Count
            ' Clamped to at least 2 so the division by NOSTATIONS - 1 below never divides by zero
            ' for a line with zero or one station.
            NOSTATIONS = Math.Max(NOSTATIONS, 2)
            Dim stationDist As Double = LINE_LENGTH / (NOSTATIONS - 1)

            '1.
            '2.    Find the theoretcal distance given the line length...
            '2.a   set this distance to the requested frequency
            'units = (u/mi) / (mi/min)
            Dim distPerFrequency As Double = travelSpeedPerMin * requestedFrequency 'distance units = mi

            '3.    then divide this line length by the distance per frequency to get the number of train running
            '3.b.
            '4.    Check result with the frequency target at bbeginning and ending of route.

            'compare number of trains needed vs line length....3.c

            Dim frequencyfikpermin As Double = LINE_LENGTH / requestedFrequency 'min, will always be this 
            '1.   Find the time of each train running for route....
            AverageSpeedReturn = travelSpeedPerMin

            ' Fallback count for a round trip (2 × length) with trains spaced distPerFrequency
            ' apart, never below 1. Example: length 10, speed 0.5/min, 5-min frequency gives
            ' spacing 2.5 and CInt(20 / 2.5) = 8.
            Dim nTrainRunningUsingSpeed As Integer = CInt(Math.Max(2 * LINE_LENGTH / distPerFrequency, 1))

            Dim nTrainsRunning As Double
            ' Sums fractional train needs per construction section. Only sections measured by
            ' route stations contribute, using their own STATION2 - STATION1 length; sections of
            ' any other kind add nothing.
            For Each sc As MOD_SubwayAlignment.SubwayConstructionSection In SA.ConstructionSections
                Dim ListenedRouteLength As Double = LINE_LENGTH
                If sc.STATION_DEF = ENUM_SECTION_MEASUREMENT_TYPE._TYPE_ROUTE_STATIONS_ Then
                    ListenedRouteLength = sc.STATION2 - sc.STATION1

                    Dim NoBerthHours As Integer = 1
                    ' Trench sections count double. Example with spacing 2.5: a trench from 0 to 4
                    ' adds 2 × 4 / 2.5 = 3.2, a section of another type from 4 to 10 adds 2.4, and
                    ' the total 5.6 becomes 6 through CInt.
                    If sc.TYPE = ENUM_SUBWAY_CONSTRUCTION_TYPE._TRENCH_ Then NoBerthHours = 2

                    Dim nTrainsForSection As Double = NoBerthHours * ListenedRouteLength / distPerFrequency
                    nTrainsRunning += nTrainsForSection
                End If
            Next

            ' With no qualifying sections the sum stays 0, so the round-trip estimate is used
            ' instead.
            If nTrainsRunning = 0 Then nTrainsRunning = nTrainRunningUsingSpeed

            ' CInt rounds to the nearest integer (banker's rounding on .5), not down.
            Return CInt(nTrainsRunning)

        End Function
        ''' <summary>
        ''' Same counting rules as the simple method, except that speed comes from the routed travel
        ''' result RL rather than the operational profile, so RL must not be Nothing here.
        ''' </summary>
        Public Shared Function CalculateNoOfTrainsFromSubwayLineWithRailLineResult(ByRef SA As MOD_SubwayAlignment.SubwayAlignment, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef requestedFrequency As Double, ByRef AverageSpeedReturn As Double, ByRef RL As MOD_RoutingCalculator.RailLineTravelResult) As Integer

            Dim LINE_LENGTH As Double = SA.GetLength()

            Dim travelSpeedPerMin As Double = CDbl(RL.GetAverageSpeedPerMin())
            Dim Time_Travel As Double = RL.TotalTravelTime
            Dim NOSTATIONS As Integer = SA.Stations.Count
            NOSTATIONS = Math.Max(NOSTATIONS, 2)
            Dim distPerFrequency As Double = travelSpeedPerMin * requestedFrequency 'distance units = mi

            '1.   Find the time of each train running for route....
            Dim frequencyfikpermin As Double = LINE_LENGTH / requestedFrequency 'min, will always be this 
            AverageSpeedReturn = travelSpeedPerMin

            ' Round-trip fallback as in the simple method, based on the routed average speed.
            Dim nTrainRunningUsingSpeed As Integer = CInt(Math.Max(2 * LINE_LENGTH / distPerFrequency, 1))

            Dim nTrainsRunning As Double
            For Each sc As MOD_SubwayAlignment.SubwayConstructionSection In SA.ConstructionSections
                Dim ListenedRouteLength As Double = LINE_LENGTH
                If sc.STATION_DEF = ENUM_SECTION_MEASUREMENT_TYPE._TYPE_ROUTE_STATIONS_ Then
                    ListenedRouteLength = sc.STATION2 - sc.STATION1

                    Dim NoBerthHours As Integer = 1
                    If sc.TYPE = ENUM_SUBWAY_CONSTRUCTION_TYPE._TRENCH_ Then NoBerthHours = 2

                    Dim nTrainsForSection As Double = NoBerthHours * ListenedRouteLength / distPerFrequency
                    nTrainsRunning += nTrainsForSection
                End If
            Next

            ' Falls back to the round-trip estimate when no route-station sections exist.
            If nTrainsRunning = 0 Then nTrainsRunning = nTrainRunningUsingSpeed

            Return CInt(nTrainsRunning)

        End Function
        ''' <summary>
        ''' Returns the train distance for one day. At each active time level it asks for the train
        ''' count at that level's frequency, and multiplies the level's duration by the returned
        ''' average speed and by that count. nTMAX is raised to the largest count seen and is never
        ''' lowered, so it carries a peak across calls.
        ''' </summary>
        Public Shared Function CalculateTrainDistanceTravelForSubwayServiceDailyProf(ByRef SA As MOD_SubwayAlignment.SubwayAlignment, ByRef SOP As MOD_SubwayOperationalCost.SubwayOperationalProfile, ByRef SP As MOD_SubwayOperationalCost.SubwayServiceDailyProfile, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef nTMAX As Double, ByRef RL As MOD_RoutingCalculator.RailLineTravelResult, ByRef MyTravelAnalysisMethod As Integer) As Double
            Dim d As Double = SA.GetLength()

            Dim DistT As Double
            For Each tl As MOD_SubwayOperationalCost.SubwayServiceLevel In SP.TimeLevels
                ' Inactive levels add no distance and do not affect the peak train count.
                If tl.IsInactive Then Continue For
                Dim AverageTrainSpeed As Double = 0
                Dim nTRAINSAtTime As Double = CalculateNoOfTrainsFromSubwayLineComplete(SA, SOP, MyI, tl.TrainFrequencyMin, AverageTrainSpeed, RL, MyTravelAnalysisMethod)

                nTMAX = Math.Max(nTRAINSAtTime, nTMAX)
                ' Duration in minutes. Example: a 06:00–09:00 level is 180 min; at speed 0.5/min
                ' each train covers 90, and with 6 trains the level adds 540.
                Dim nCHANGE As Double = tl.TimeEnd.Subtract(tl.TimeStart).TotalMinutes
                Dim dtAt As Double = nCHANGE * AverageTrainSpeed '
                DistT += dtAt * nTRAINSAtTime

            Next

            Return DistT

        End Function
        ''' <summary>
        ''' Weekly distance: each daily profile's distance is weighted by how many weekdays it is
        ''' assigned to. nMaxTrains accumulates the peak across every profile.
        ''' </summary>
        Public Shared Function CalculateTrainDistanceTravelForSubwayOperationalProfileOneWeek(ByRef SA As MOD_SubwayAlignment.SubwayAlignment, ByRef SOP As MOD_SubwayOperationalCost.SubwayOperationalProfile, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef nMaxTrains As Integer, ByRef RL As MOD_RoutingCalculator.RailLineTravelResult, ByRef MyTravelAnalysisMethod As Integer) As Double
            Dim railLineDist As Double
            For Each SDP As MOD_SubwayOperationalCost.SubwayServiceDailyProfile In SOP.Levels


                Dim tDailyLineDist As Double = CalculateTrainDistanceTravelForSubwayServiceDailyProf(SA, SOP, SDP, MyI, nMaxTrains, RL, MyTravelAnalysisMethod)
                ' A daily profile with no days assigned contributes nothing to the week.
                Dim NoDaysOfWeek As Integer = SDP.DayOfWeek.Count
                railLineDist += tDailyLineDist * NoDaysOfWeek
            Next

            Return railLineDist

        End Function
        Public Shared Function CalculateTrainDistanceTravelForSubwayOperationalProfileYearly(ByRef SA As MOD_SubwayAlignment.SubwayAlignment, ByRef SOP As MOD_SubwayOperationalCost.SubwayOperationalProfile, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef nMaxTrains As Double, ByRef RL As MOD_RoutingCalculator.RailLineTravelResult, ByRef MyTravelAnalysisMethod As Integer) As Double
            Dim railLineDistYear As Double = CalculateTrainDistanceTravelForSubwayOperationalProfileOneWeek(SA, SOP, MyI, nMaxTrains, RL, MyTravelAnalysisMethod)
            ' A year is taken as exactly 52 weeks of the weekly pattern.
            railLineDistYear *= 52
            Return railLineDistYear

        End Function

        ''' <summary>
        ''' Convenience overload that pulls the lines, operations holder and project info out of the
        ''' project.
        ''' </summary>
        Public Shared Sub CalcSubwayOperationalCostOverTime(ByRef P3 As MOD_3D_Project.Project3D_Deep)

            CalcSubwayOperationalCostOverTime(P3.SubwayLines, P3.SubwayOperations, P3.GeneralInfo, P3)
        End Sub

        ''' <summary>
        ''' Rebuilds SH's results from scratch. It costs each subway line with a matching
        ''' operational profile, fills LineCosts, then sums those into TotalCost (all lines) and
        ''' NewCosts (lines not marked existing), and finally computes revenue.
        ''' </summary>
        Public Shared Sub CalcSubwayOperationalCostOverTime(ByRef L As List(Of MOD_SubwayAlignment.SubwayAlignment), ByRef SH As MOD_SubwayOperationalCost.SubwayOperationalCostHolder, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef P3 As MOD_3D_Project.Project3D_Deep)

            Dim SC As MOD_SubwayOperationalCost.SubwayOperationalCostProfile = MOD_SubwayOperationalCost.SubwayOperationalCostProfile.ReturnFromTag(SH.OperationalCostProfiles, SH.CostProfileTag)
            ' Without a cost profile matching CostProfileTag the routine leaves earlier results in
            ' SH untouched.
            If SC Is Nothing Then Exit Sub

            ' Totals and per-line lists are reset so that repeated runs do not accumulate onto
            ' previous results.
            SH.TotalCost = New MOD_SubwayOperationalCost.SubwayTotalCostResults()
            SH.TotalCost.Yearly.Clear()
            SH.NewCosts = New MOD_SubwayOperationalCost.SubwayTotalCostResults()
            SH.NewCosts.Yearly.Clear()

            SH.LineCosts.Clear()
            SH.RailLineTravelResults.Clear()

            For Each subwayL As MOD_SubwayAlignment.SubwayAlignment In L
                ' PerformOperationalAnalysis is shifted down by one, so a setting of 2 selects the
                ' routed method (1); other settings lead to the simple method or match no case in
                ' the dispatcher.
                Dim nAnalysis As Integer = SH.PerformOperationalAnalysis - 1
                ' Only entries typed as subway lines are costed; a line whose operational profile
                ' tag has no match is skipped entirely.
                If Not subwayL.TYPE = ENUM_SUBWAY_TYPE.SUBWAY_LINE_ Then Continue For
                Dim LineSOP As MOD_SubwayOperationalCost.SubwayOperationalProfile = MOD_SubwayOperationalCost.SubwayOperationalProfile.ReturnFromTag(SH.OperationalProfiles, subwayL.OperationalProfileTag)
                If LineSOP Is Nothing Then Continue For

                Dim YC As New MOD_SubwayOperationalCost.SubwayTotalCostResults() With {
                    .TAG_TO_SUBWAY_ALIGNMENT = subwayL.TAG,
                    .IsExistingLine = subwayL.IsExisting
                }

                Dim nMaxTrains As Double = 0
                Dim TUNNEL_LE As Double = subwayL.GetTotalTunnelLength()
                Dim NSTATIONFLOORArea As Double = subwayL.GetTotalStationAreaForAllFloors(MyI)
                Dim coveredTrainMaintenance As Integer = LineSOP.VehiclesPerTrain - 1


                Dim RL As MOD_RoutingCalculator.RailLineTravelResult = Nothing

                ' Routed analysis needs both a speed profile found by tag and a non-Nothing
                ' routing result; if either is missing, nAnalysis drops to 0 and the line is
                ' costed with the simple method.
                If nAnalysis = 1 Then
                    Dim tmpSTP As MOD_RailwaySpeedProfile.RailwaySpeedProfile = MOD_RailwaySpeedProfile.RailwaySpeedProfile.ReturnFromTag(SH.RailwaySpeedProfiles, SH.RailwaySpeedProfileTag)
                    If tmpSTP Is Nothing Then
                        nAnalysis = 0
                    Else
                        RL = MOD_RoutingCalculator.RoutingCalculator.CalculateTrainTravelTimeFromProfile(subwayL, tmpSTP, P3)


                        If Not RL Is Nothing Then
                            SH.RailLineTravelResults.Add(RL)
                        Else
                            nAnalysis = 0
                        End If
                    End If
                End If


                ' nMaxTrains is passed ByRef down the weekly and daily calls and returns holding
                ' the peak train count over every time level.
                Dim DTRAIN As Double = CalculateTrainDistanceTravelForSubwayOperationalProfileYearly(subwayL, LineSOP, MyI, nMaxTrains, RL, nAnalysis)
                YC.NoTrainsRunning = CInt(nMaxTrains)

                ' Spare trains for corrective and preventive maintenance and for reliability are
                ' added after the peak is recorded, so NoTrainsRunning excludes them and
                ' NoTrainsTotal includes them.
                nMaxTrains += LineSOP.TrainsCorrectiveMaintenance + LineSOP.TrainsPreventiveMaintenance + LineSOP.TrainsReliabilityPerLine

                YC.NoTrainsTotal = CInt(nMaxTrains)
                YC.NoStations = subwayL.Stations.Count
                Dim NCarsPerTrain As Integer = LineSOP.VehiclesPerTrain
                Dim YOne As New MOD_SubwayOperationalCost.SubwayAnnualCostResults()


                ' The fleet count including spares drives purchase and maintenance costs.
                YOne = CalculateYearlyCostYearOne(nMaxTrains, NCarsPerTrain, TUNNEL_LE, DTRAIN, NSTATIONFLOORArea, SC, MyI)
                YOne.YearNumber = 1
                ' Existing lines start at their next service year and get no separate year-one
                ' entry; new lines get year one plus years 2 to DesignLifeYears. Both give
                ' DesignLifeYears entries. Example: life 30 with 10 years in service covers years
                ' 11–40; a new line covers 1–30.
                If subwayL.IsExisting Then
                    YC.Yearly.AddRange(CalculateYearlyCostFromYearToYear(SC, YOne, subwayL.YearsInService + 1, subwayL.YearsInService + SH.DesignLifeYears))
                Else
                    YC.Yearly.Add(YOne)
                    YC.Yearly.AddRange(CalculateYearlyCostFromYearToYear(SC, YOne, 2, SH.DesignLifeYears))
                End If


                ' Line total across all its years.
                YC.TOTAL = CalculateTotalCost(YC.Yearly)


                SH.LineCosts.Add(YC)
            Next

            ' Line totals and counts are summed into TotalCost, and lines not flagged as existing
            ' are also summed into NewCosts.
            For Each LC As MOD_SubwayOperationalCost.SubwayTotalCostResults In SH.LineCosts
                AddSubwayAnnualCostTo(SH.TotalCost.TOTAL, LC.TOTAL)
                ' Years are merged by list position, so index 0 of an existing line (for example
                ' year 11) is added to year 1 of a new line.
                AddYearlyAnnualCostsTo(SH.TotalCost, LC)

                SH.TotalCost.NoStations += LC.NoStations
                SH.TotalCost.NoTrainsRunning += LC.NoTrainsRunning
                SH.TotalCost.NoTrainsTotal += LC.NoTrainsTotal


                If Not LC.IsExistingLine Then
                    AddSubwayAnnualCostTo(SH.NewCosts.TOTAL, LC.TOTAL)
                    AddYearlyAnnualCostsTo(SH.NewCosts, LC)

                    SH.NewCosts.NoStations += LC.NoStations
                    SH.NewCosts.NoTrainsRunning += LC.NoTrainsRunning
                    SH.NewCosts.NoTrainsTotal += LC.NoTrainsTotal
                End If
            Next

            ' Revenue runs after aggregation because it uses the summed yearly lists and the
            ' summed train and station counts.
            CalculateRiderShipRevenueAllYears(P3, SC, SH)
        End Sub

        ''' <summary>
        ''' Builds the first-year cost. The fleet is bought outright, so year one includes the full
        ''' purchase. Distance-based costs use the annual train distance scaled by a unit-system
        ''' factor and multiplied by per-km-or-mile rates.
        ''' </summary>
        Public Shared Function CalculateYearlyCostYearOne(ByRef nTrainsMax As Integer, ByRef CarsPerTrain As Integer, ByRef LTUNNELS As Double, ByRef AnnualTrainTravel As Double, ByRef AfloorStations As Double, ByRef SC As MOD_SubwayOperationalCost.SubwayOperationalCostProfile, ByRef MyI As MODprojectInfo.ProjectInformation) As MOD_SubwayOperationalCost.SubwayAnnualCostResults
            Dim CY1 As New MOD_SubwayOperationalCost.SubwayAnnualCostResults
            CY1.YearNumber = 1

            ' Each train is one engine plus CarsPerTrain - 1 coaches. Example: 8 trains of 4 cars,
            ' engine 5, coach 2 gives 8×5 + 8×3×2 = 88.
            CY1.TrainPurchaseCost = (nTrainsMax * SC.PurchaseCostPerEngine + nTrainsMax * (CarsPerTrain - 1) * SC.PurchaseCostCoaches)
            ' Vehicle maintenance is a yearly percentage of the purchase cost.
            CY1.TrainMaintainanceCost = CY1.TrainPurchaseCost * SC.AnnualVehicleCostMaintenacePercent / 100
            Dim eperc As Double = nTrainsMax / (nTrainsMax + CarsPerTrain - 1)
            ' Coach share used to weight the per-coach rate. Example: 8 trains and 4 cars gives 3
            ' / 11.
            Dim cperc As Double = (CarsPerTrain - 1) / (nTrainsMax + CarsPerTrain - 1)
            Dim CUS As Double = 0.001 'drmb
            ' Scale factor for distance, chosen by unit system before the per-km-or-mile rates are
            ' applied.
            If MyI.UnitSystem = eUnitSystem.ENGLISH Then CUS = 0.0001893939393939394R 'miles in drm
            CY1.TrainTravelCost = CUS * AnnualTrainTravel * (SC.TravelCostPerTrainPerKMorMile + cperc * SC.TravelCostPerCoachPerKMorMile)
            CY1.TrainTotalOperatingCost = CUS * AnnualTrainTravel * (SC.TotalOperatingCostPerTrainPerKMorMile + cperc * SC.TotalOperatingCostPerTrainPerKMorMile)
            CY1.TunnelMaintenanceCost = LTUNNELS * SC.TunnelMaintenanceCostPerUnitLength
            CY1.StationMaintenanceCost = AfloorStations * SC.StationMaintenanceCostsPerSquareArea
            CY1.StationOperationalCost = AfloorStations * SC.StationOperationalCostPerSquareArea
            ' The total includes purchase, maintenance, operating, tunnel and station costs;
            ' TrainTravelCost stays a separate figure and is not summed into it.
            CY1.TotalAnnualCost = CY1.TrainPurchaseCost
            CY1.TotalAnnualCost += CY1.TrainMaintainanceCost
            CY1.TotalAnnualCost += CY1.TrainTotalOperatingCost
            CY1.TotalAnnualCost += CY1.TunnelMaintenanceCost
            CY1.TotalAnnualCost += CY1.StationMaintenanceCost
            CY1.TotalAnnualCost += CY1.StationOperationalCost
            CY1.TotalAnnualCost += CY1.OtherOperationalCosts

            Return CY1

        End Function
        ''' <summary>
        ''' Produces one cost result per year in the inclusive range YearNumberStart to
        ''' YearNumberEnd, each derived from the year-one figures. A start later than the end
        ''' returns an empty list.
        ''' </summary>
        Public Shared Function CalculateYearlyCostFromYearToYear(ByRef SC As MOD_SubwayOperationalCost.SubwayOperationalCostProfile, ByRef YearOneCost As MOD_SubwayOperationalCost.SubwayAnnualCostResults, ByRef YearNumberStart As Integer, ByRef YearNumberEnd As Integer) As List(Of MOD_SubwayOperationalCost.SubwayAnnualCostResults)
            Dim l As New List(Of MOD_SubwayOperationalCost.SubwayAnnualCostResults)

            For i As Integer = YearNumberStart To YearNumberEnd
                Dim CY As New MOD_SubwayOperationalCost.SubwayAnnualCostResults()
                CY = CalculateYearlyCostAtYear(SC, YearOneCost, i)
                CY.YearNumber = i
                l.Add(CY)
            Next

            Return l
        End Function
        ''' <summary>
        ''' Projects year-one costs to YearNumber. Operating, travel and station costs grow with
        ''' inflation; tunnel and station maintenance also grow with deterioration. Trains are
        ''' bought again at each multiple of their replacement life, and their maintenance growth
        ''' restarts from that purchase.
        ''' </summary>
        Public Shared Function CalculateYearlyCostAtYear(ByRef SC As MOD_SubwayOperationalCost.SubwayOperationalCostProfile, ByRef YearOneCost As MOD_SubwayOperationalCost.SubwayAnnualCostResults, ByRef YearNumber As Integer) As MOD_SubwayOperationalCost.SubwayAnnualCostResults
            Dim CY As New MOD_SubwayOperationalCost.SubwayAnnualCostResults()

            ' Compound inflation over YearNumber - 1 years. Example: 3% in year 3 gives 1.03² =
            ' 1.0609.
            Dim Actual_Annual_Inflation As Double = (1 + SC.AverageInflation / 100) ^ (YearNumber - 1)
            CY.YearNumber = YearNumber
            CY.TrainTotalOperatingCost = YearOneCost.TrainTotalOperatingCost * Actual_Annual_Inflation
            CY.TrainTravelCost = YearOneCost.TrainTravelCost * Actual_Annual_Inflation
            Dim Actual_Annual_Cost As Double = (1 + SC.AnnualCostIncreaseDueToDerioration / 100) ^ (YearNumber - 1)
            CY.TunnelMaintenanceCost = YearOneCost.TunnelMaintenanceCost * Actual_Annual_Cost * Actual_Annual_Inflation
            CY.StationMaintenanceCost = YearOneCost.StationMaintenanceCost * Actual_Annual_Cost * Actual_Annual_Inflation
            CY.StationOperationalCost = YearOneCost.StationOperationalCost * Actual_Annual_Inflation
            ' Add Purchase Trains as needed
            Dim YearTrain As Integer = YearNumber
            ' Number of full replacement cycles completed by this year. With a life of 10, year 7
            ' gives 0, so there is no repurchase, and the train age stays 7.
            Dim nTimes As Integer = Int(YearNumber / SC.ReplacementLifeForTrains)
            If nTimes < 1 Then
                ' no purchase
            Else
                ' A replacement year is recognised when the ratio rounded to two decimals equals
                ' the whole count. Example: life 10, year 20 gives 2.00 = 2, so the fleet is
                ' repurchased at inflated cost and its age resets to 1.
                If Math.Round(YearNumber / SC.ReplacementLifeForTrains, 2) = nTimes Then
                    CY.TrainPurchaseCost = YearOneCost.TrainPurchaseCost * Actual_Annual_Inflation
                    YearTrain = 1
                Else
                    ' Between replacements the age counts from the last purchase. Example: life
                    ' 10, year 23 gives age 3.
                    YearTrain = YearNumber - nTimes * SC.ReplacementLifeForTrains
                End If
            End If
            'calculate maintenance using the year of the train purchased to increase in maintenance
            Dim Train_Cost_Increase As Double = (1 + SC.AnnualMaintenanceCostIncreasePercent / 100) ^ (YearTrain - 1)
            ' Maintenance grows with inflation and with the age of the fleet since its last
            ' purchase, not with the line's age.
            CY.TrainMaintainanceCost = YearOneCost.TrainMaintainanceCost * Actual_Annual_Inflation * Train_Cost_Increase

            ' Purchase cost appears only in replacement years; in other years it keeps the value a
            ' new result starts with.
            CY.TotalAnnualCost = CY.TrainPurchaseCost
            CY.TotalAnnualCost += CY.TrainMaintainanceCost
            CY.TotalAnnualCost += CY.TrainTotalOperatingCost
            CY.TotalAnnualCost += CY.TunnelMaintenanceCost
            CY.TotalAnnualCost += CY.StationMaintenanceCost
            CY.TotalAnnualCost += CY.StationOperationalCost
            CY.TotalAnnualCost += CY.OtherOperationalCosts
            Return CY
        End Function
        ''' <summary>
        ''' Sums every field of every year into a fresh result through AddSubwayAnnualCostTo.
        ''' </summary>
        Public Shared Function CalculateTotalCost(ByRef L As List(Of MOD_SubwayOperationalCost.SubwayAnnualCostResults)) As MOD_SubwayOperationalCost.SubwayAnnualCostResults
            Dim Total_Cost As New MOD_SubwayOperationalCost.SubwayAnnualCostResults
            For Each CY As MOD_SubwayOperationalCost.SubwayAnnualCostResults In L
                AddSubwayAnnualCostTo(Total_Cost, CY)
            Next
            Return Total_Cost
        End Function

        ''' <summary>
        ''' Adds each cost, revenue and ticket field of toAdd onto v. v is a reference, so the
        ''' caller's object is updated even though it is passed ByVal.
        ''' </summary>
        Public Shared Sub AddSubwayAnnualCostTo(v As MOD_SubwayOperationalCost.SubwayAnnualCostResults, ByRef toAdd As MOD_SubwayOperationalCost.SubwayAnnualCostResults)

            v.TotalAnnualCost += toAdd.TotalAnnualCost
            v.OtherOperationalCosts += toAdd.OtherOperationalCosts
            v.StationMaintenanceCost += toAdd.StationMaintenanceCost
            v.StationOperationalCost += toAdd.StationOperationalCost
            v.TrainMaintainanceCost += toAdd.TrainMaintainanceCost
            v.TrainPurchaseCost += toAdd.TrainPurchaseCost
            v.TrainTotalOperatingCost += toAdd.TrainTotalOperatingCost
            v.TrainTravelCost += toAdd.TrainTravelCost
            v.TunnelMaintenanceCost += toAdd.TunnelMaintenanceCost

            v.TotalRevenue += toAdd.TotalRevenue
            v.RevenueAdvertizingStations += toAdd.RevenueAdvertizingStations
            v.RevenueAdvertizingTrains += toAdd.RevenueAdvertizingTrains
            v.RevenueFares += toAdd.RevenueFares
            v.RevenueParking += toAdd.RevenueParking
            v.RevenueSubsidy += toAdd.RevenueSubsidy

            v.TicketsDaily += toAdd.TicketsDaily
            v.TicketsMonthly += toAdd.TicketsMonthly
            v.TicketsSingle += toAdd.TicketsSingle
            v.TicketsWeekly += toAdd.TicketsWeekly
            v.TicketsYearly += toAdd.TicketsYearly
        End Sub
        ''' <summary>
        ''' Adds toAdd's yearly entries into v's by index, appending empty entries when toAdd has
        ''' more years.
        ''' </summary>
        Public Shared Sub AddYearlyAnnualCostsTo(ByRef v As MOD_SubwayOperationalCost.SubwayTotalCostResults, ByRef toAdd As MOD_SubwayOperationalCost.SubwayTotalCostResults)
            Dim NEWMAX As Integer = toAdd.Yearly.Count - 1
            Dim OLDMAX As Integer = v.Yearly.Count - 1
            For i As Integer = 0 To NEWMAX
                ' A newly appended slot takes the YearNumber of the entry being added; an existing
                ' slot keeps its own YearNumber.
                If i > OLDMAX Then
                    v.Yearly.Add(New MOD_SubwayOperationalCost.SubwayAnnualCostResults)
                    Dim LAST As Integer = v.Yearly.Count - 1
                    v.Yearly.Item(LAST).YearNumber = toAdd.Yearly.Item(i).YearNumber
                End If
                AddSubwayAnnualCostTo(v.Yearly.Item(i), toAdd.Yearly.Item(i))
            Next

        End Sub
        ''' <summary>
        ''' Computes revenue for the overall totals and, if there are any, for the new-line totals.
        ''' Both revenue totals are cleared first, unless the design life is not positive, in which
        ''' case nothing changes.
        ''' </summary>
        Public Shared Sub CalculateRiderShipRevenueAllYears(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef SC As MOD_SubwayOperationalCost.SubwayOperationalCostProfile, ByRef SH As MOD_SubwayOperationalCost.SubwayOperationalCostHolder)

            If SH.DesignLifeYears <= 0 Then Exit Sub

            SH.TotalCost.TOTAL.TotalRevenue = 0
            SH.NewCosts.TOTAL.TotalRevenue = 0

            ' No yearly entries means no lines were costed, so there is no year one to base
            ' revenue on.
            If SH.TotalCost.Yearly.Count = 0 Then Exit Sub

            CalculateRidershipRevenueAllYearsOneSet(SH.TotalCost, SC, P3, SH.TotalCost.NoTrainsRunning, SH.TotalCost.NoStations)
            If SH.NewCosts.Yearly.Count > 0 Then CalculateRidershipRevenueAllYearsOneSet(SH.NewCosts, SC, P3, SH.NewCosts.NoTrainsRunning, SH.NewCosts.NoStations)

        End Sub
        ''' <summary>
        ''' Year-one revenue is computed in full on Yearly(0); later years scale that revenue in
        ''' steps. The ridership profile must be found by tag, or later years and the TOTAL revenue
        ''' sum are skipped, leaving only Yearly(0) set.
        ''' </summary>
        Public Shared Sub CalculateRidershipRevenueAllYearsOneSet(ByRef MyCost As MOD_SubwayOperationalCost.SubwayTotalCostResults, ByRef SC As MOD_SubwayOperationalCost.SubwayOperationalCostProfile, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef nTRAINS As Integer, ByRef nSTATIONS As Integer)
            CalculateRidershipRevenueYearOneFromServiceLevels(P3, MyCost.Yearly.Item(0), SC, nTRAINS, nSTATIONS)
            Dim REVENUEYEARONE As Double = MyCost.Yearly.Item(0).TotalRevenue

            Dim OC As MOD_SubwayOperationalCost.RiderShipResponseProfileCostHolder = MOD_SubwayOperationalCost.RiderShipResponseProfileCostHolder.ReturnFromTag(P3.SubwayOperations.RidershipCostProfiles, P3.SubwayOperations.RidershipProfileTag)
            If OC Is Nothing Then Exit Sub
            If MyCost.Yearly.Count > 1 Then
                For Yi As Integer = 1 To MyCost.Yearly.Count - 1
                    ' Revenue for later years comes from the year-one value with step increases,
                    ' not from the ticket counts.
                    MyCost.Yearly.Item(Yi).TotalRevenue = CalculateRidershipRevenueAtYearFromYearOne(MyCost.Yearly.Item(Yi).YearNumber, SC.AverageRevenueIncreasePercent, SC.AverageTimeFrameForIncrease, REVENUEYEARONE)
                    ' Its fare result is discarded; the call is made to fill this year's ticket
                    ' counts, grown by ridership increase.
                    ReturnFaresAndSetRidershipTicketsAtYear(P3, MyCost.Yearly.Item(Yi), OC, SC)
                Next
            End If
            ' TotalRevenue is added onto the TOTAL figure cleared by the caller.
            For Each CY As MOD_SubwayOperationalCost.SubwayAnnualCostResults In MyCost.Yearly
                MyCost.TOTAL.TotalRevenue += CY.TotalRevenue
            Next
        End Sub
        ''' <summary>
        ''' Clears year-one revenue first, so a missing ridership profile leaves it at zero instead
        ''' of a stale value.
        ''' </summary>
        Public Shared Sub CalculateRidershipRevenueYearOneFromServiceLevels(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef o As MOD_SubwayOperationalCost.SubwayAnnualCostResults, ByRef SC As MOD_SubwayOperationalCost.SubwayOperationalCostProfile, ByRef nTRAINS As Integer, ByRef nSTATIONS As Integer)
            o.TotalRevenue = 0
            Dim OG As MOD_SubwayOperationalCost.RiderShipResponseProfileCostHolder = MOD_SubwayOperationalCost.RiderShipResponseProfileCostHolder.ReturnFromTag(P3.SubwayOperations.RidershipCostProfiles, P3.SubwayOperations.RidershipProfileTag)
            If OG Is Nothing Then Exit Sub
            CalculateRidershipRevenueYearOneFromServiceLevelsBase(P3, o, OG, nTRAINS, nSTATIONS, SC)
        End Sub
        ''' <summary>
        ''' Year-one revenue is fares across all service levels plus daily airport tickets times the
        ''' airport fare, plus advertising for stations and trains. Parking and subsidy are reset to
        ''' zero and stay zero here.
        ''' </summary>
        Public Shared Sub CalculateRidershipRevenueYearOneFromServiceLevelsBase(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef o As MOD_SubwayOperationalCost.SubwayAnnualCostResults, ByRef OP As MOD_SubwayOperationalCost.RiderShipResponseProfileCostHolder, ByRef nTRAINS As Integer, ByRef nSTATIONS As Integer, ByRef SC As MOD_SubwayOperationalCost.SubwayOperationalCostProfile)
            o.TotalRevenue = 0

            o.RevenueFares = 0
            o.RevenueAdvertizingStations = 0
            o.RevenueAdvertizingTrains = 0
            o.RevenueParking = 0
            o.RevenueSubsidy = 0

            Dim FaresTotal As Double = ReturnFaresAndSetRidershipTicketsAtYear(P3, o, OP, SC)

            FaresTotal += OP.DailyAirportTickets * OP.FareAirport

            o.RevenueFares = FaresTotal
            ' Advertising is a monthly rate × 12 per station and per train, using the counts
            ' passed in.
            o.RevenueAdvertizingStations = nSTATIONS * SC.MonthlyAdvertisingRevenuePerStation * 12
            o.RevenueAdvertizingTrains = nTRAINS * SC.MonthlyAdvertisingRevenuePerStation * 12
            o.TotalRevenue = o.RevenueFares + o.RevenueAdvertizingStations + o.RevenueAdvertizingTrains + o.RevenueParking + o.RevenueSubsidy
        End Sub
        ''' <summary>
        ''' Resets the ticket counts, then adds fares and tickets for every transport service level
        ''' that has a matching ridership profile. Counts are scaled by compound ridership growth
        ''' when YearNumber is above 1.
        ''' </summary>
        Public Shared Function ReturnFaresAndSetRidershipTicketsAtYear(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef o As MOD_SubwayOperationalCost.SubwayAnnualCostResults, ByRef OP As MOD_SubwayOperationalCost.RiderShipResponseProfileCostHolder, ByRef SC As MOD_SubwayOperationalCost.SubwayOperationalCostProfile) As Double
            o.TicketsYearly = 0
            o.TicketsMonthly = 0
            o.TicketsDaily = 0
            o.TicketsWeekly = 0
            o.TicketsSingle = 0
            Dim FaresTotal As Double
            Dim nIncrease As Double = 1
            ' Example: 2% growth in year 4 gives 1.02³ ≈ 1.0612.
            If o.YearNumber > 1 Then nIncrease = (1 + SC.RidershipAnnualIncreasePercent / 100) ^ (o.YearNumber - 1)
            For Each TS As MOD_RoutingTransportation.TransportAccessServiceLevel In P3.TransportServiceLevels
                Dim DP As MOD_SubwayOperationalCost.RidershipResponseProfile = OP.ReturnProfileFromRequestedLevel(TS.Level)
                If DP Is Nothing Then Continue For
                FaresTotal += CalculateFareRevenueSimple(TS, DP, OP, o, nIncrease)
            Next
            Return FaresTotal
        End Function
        ''' <summary>
        ''' Step growth: revenue rises once per full YEAR_FOR_INCREASE years by that period's
        ''' combined rate. Example: period 5, rate 2, year 12 gives TIMES = 2 and (1 + 10/100)² =
        ''' 1.21.
        ''' </summary>
        Public Shared Function CalculateRidershipRevenueAtYearFromYearOne(ByRef YearNumber As Double, ByRef INFLATION_ANNUAL As Double, ByRef YEAR_FOR_INCREASE As Integer, ByRef YEAR_ONE_REV As Double) As Double
            Dim TIMES As Integer = Int(YearNumber / YEAR_FOR_INCREASE)
            Dim PerINC As Double = (1 + (YEAR_FOR_INCREASE * INFLATION_ANNUAL) / 100) ^ TIMES
            Dim P As Double = YEAR_ONE_REV * PerINC
            Return P
        End Function

        ''' <summary>
        ''' Fares for one service level: people served × share converting to each ticket type ×
        ''' purchases per year × fare × growth. Yearly passes count one purchase; when o is given,
        ''' ticket counts are added onto it using the same terms without the fare.
        ''' </summary>
        Public Shared Function CalculateFareRevenueSimple(ByRef t As MOD_RoutingTransportation.TransportAccessServiceLevel, ByRef p As MOD_SubwayOperationalCost.RidershipResponseProfile, ByRef OP As MOD_SubwayOperationalCost.RiderShipResponseProfileCostHolder, ByRef o As MOD_SubwayOperationalCost.SubwayAnnualCostResults, ByRef IncreaseFromRefYear As Double) As Double
            Dim Total As Double

            If Not o Is Nothing Then
                o.TicketsYearly += t.PeopleServed * p.ConvertYearly * IncreaseFromRefYear
                o.TicketsMonthly += t.PeopleServed * p.ConvertMonthly * p.NoMonths * IncreaseFromRefYear
                o.TicketsWeekly += t.PeopleServed * p.ConvertWeekly * p.NoWeeks * IncreaseFromRefYear
                o.TicketsDaily += t.PeopleServed * p.ConvertDaily * p.NoDaily * IncreaseFromRefYear
                o.TicketsSingle += t.PeopleServed * p.ConvertSingle * p.NoSingle * IncreaseFromRefYear
            End If

            Total += t.PeopleServed * p.ConvertYearly * OP.FareAnnual * IncreaseFromRefYear
            Total += t.PeopleServed * p.ConvertMonthly * OP.FareMonthly * p.NoMonths * IncreaseFromRefYear
            Total += t.PeopleServed * p.ConvertWeekly * OP.FareWeekly * p.NoWeeks * IncreaseFromRefYear
            Total += t.PeopleServed * p.ConvertDaily * OP.FareDaily * p.NoDaily * IncreaseFromRefYear
            Total += t.PeopleServed * p.ConvertSingle * OP.FareSingle * p.NoSingle * IncreaseFromRefYear

            Return Total
        End Function

    End Class
End Module
End Namespace
