Imports System.IO
Imports DEEPEX2014.MODprojectInfo
Imports System.Xml
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Public Module MOD_RoutingCalculator
    Public Class RoutingCalculator
        ''' <summary>
        ''' When True, a station counts only if its plan distance from a source is within
        ''' LimitingDistance. This filter is used both when keeping source points and when choosing
        ''' which routes to check.
        ''' </summary>
        Public UseLimitingDistance As Boolean = True
        ''' <summary>
        ''' Plan distance in project length units; the defaults are 2500 for SI and 8200 for unit
        ''' system 1.
        ''' </summary>
        Public LimitingDistance As Double = 2500
        ''' <summary>
        ''' Passed through to RoutingTransporation.GetRoute. A value of 2 also makes
        ''' PerformRouteChecksFromSource read the returned duration as seconds and divide it by 60.
        ''' </summary>
        Public MapSourceType As Integer = 0
        Public WalkMode As Boolean = True
        ''' <summary>
        ''' Distance per minute. In simplified mode the plan distance is turned into kilometres (or
        ''' miles for unit system 1) and divided by this: 0.08 gives 4.8 per hour, 0.048 gives 2.88
        ''' per hour.
        ''' </summary>
        Public WalkSpeed As Double = 0.08
        Public longitude As Double
        Public latitude As Double
        Public elevation As Double
        ''' <summary>
        ''' Holds one of the CalcMode constants below and picks the timing branch in
        ''' PerformAllCalcs.
        ''' </summary>
        Public CalculationMode As Integer = 0

        Public Const CalcMode_InternetService As Integer = 0
        Public Const CalcMode_SimplifiedDistance As Integer = 1

        ''' <summary>
        ''' An empty key makes SetFromProject fall back to the simplified distance mode.
        ''' </summary>
        Public api_key As String = ""

        ''' <summary>
        ''' Call before PerformAllCalcs. It first applies the unit-system defaults and then lets
        ''' positive project values override them. Walk mode, route service and calculation mode are
        ''' taken from the project only when it has an API key; otherwise MapSourceType and
        ''' CalculationMode are both forced to 1, so no internet routing is attempted.
        ''' </summary>
        Public Sub SetFromProject(ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim Indx As Integer = 0


            ' Unit system 1 is the English system; its defaults match the SI ones after conversion
            ' to miles and feet.
            If P3.GeneralInfo.UnitSystem = 1 Then
                WalkSpeed = 0.048
                LimitingDistance = 8200
            Else
                WalkSpeed = 0.08
                LimitingDistance = 2500
            End If


            ' Copied unconditionally, unlike the distance and speed, which only override when
            ' positive.
            UseLimitingDistance = P3.LimitDistanceForSourcePoints
            ' Zero or negative project values keep the unit-system default set just above.
            If P3.LimitDistanceSourcePoints > 0 Then
                LimitingDistance = P3.LimitDistanceSourcePoints
            End If

            If P3.WalkSpeed > 0 Then
                WalkSpeed = P3.WalkSpeed
            End If


            ' WalkMode is copied only together with the key, so without a key it keeps its
            ' previous value.
            If P3.api_key <> "" Then
                api_key = P3.api_key
                WalkMode = P3.walkmode
                MapSourceType = P3.RouteService
                CalculationMode = P3.TrasportationCalcMode
            Else
                api_key = ""
                MapSourceType = 1
                CalculationMode = 1

            End If

        End Sub



        ''' <summary>
        ''' Recomputes the whole accessibility result. When RegenMapRoutes is True, it rebuilds
        ''' source points and fresh routes. When it is False, it reuses the routes already stored on
        ''' the source points. Either way it then rebuilds the per-level totals and the
        ''' cost-benefit. Only the English defaults are applied here, so in SI the speed and
        ''' distance keep whatever SetFromProject or an earlier call left.
        ''' </summary>
        Public Sub PerformAllCalcs(ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional RegenMapRoutes As Boolean = True)
            Dim Indx As Integer = 0

            If P3.GeneralInfo.UnitSystem = 1 Then
                WalkSpeed = 0.048
                LimitingDistance = 8200
            End If


            If P3.WalkSpeed > 0 Then
                WalkSpeed = P3.WalkSpeed
            End If

            If P3.LimitDistanceSourcePoints > 0 Then
                LimitingDistance = P3.LimitDistanceSourcePoints
            End If

            Try
                ' Source points are always rebuilt on regeneration, which discards their stored
                ' routes. Station points and default levels are only created when their lists are
                ' empty.
                If RegenMapRoutes Then
                    If P3.TransportServiceLevels.Count = 0 Then
                        P3.TransportServiceLevels = TransportAccessServiceLevel.GenerateDefault
                    End If
                    If P3.TransportStationPoints.Count = 0 Then
                        GenerateTransportStationPointsFromProject3D(P3)
                    End If
                    GenerateTransportSourcePointsFromProject3D(P3)
                End If

                ' Zeroes the project-level totals so that AddPeopleServedToLevel accumulates from
                ' nothing on this run.
                For Each n In P3.TransportServiceLevels
                    n.NumberOfAccessPoints = 0
                    n.PeopleServed = 0


                Next

                For Each n In P3.TransportServiceLevels
                    n.NumberOfAccessPoints = 0
                    n.PeopleServed = 0


                Next

                If RegenMapRoutes Then

                    Select Case CalculationMode
                        Case CalcMode_InternetService
                            ' Each source gets an empty route list and a copy of the project's
                            ' levels with only Level and TimeLimitMin set. Its counts therefore
                            ' start at zero and its indices line up with
                            ' P3.TransportServiceLevels.
                            For Each n In P3.TransportSourcePoints
                                n.MyRoutes = New List(Of TransportationMapRouteService)
                                n.ServiceLevels.Clear()
                                For Each k In P3.TransportServiceLevels
                                    n.ServiceLevels.Add(New TransportAccessServiceLevel With {.Level = k.Level, .TimeLimitMin = k.TimeLimitMin})
                                Next
                                PerformRouteChecksFromSource(n, P3.TransportStationPoints, P3)
                                AddPeopleServedToLevel(n, P3)
                                If n.MyRoutes.Count > 0 Then
                                    ' Indx follows the loop position, so this writes into the same
                                    ' list element that n came from.
                                    P3.TransportSourcePoints(Indx).MyRoutes = n.MyRoutes
                                End If

                                Indx += 1
                            Next

                        Case CalcMode_SimplifiedDistance
                            For Each n In P3.TransportSourcePoints
                                n.MyRoutes = New List(Of TransportationMapRouteService)
                                n.ServiceLevels.Clear()


                                ' Numbers the levels from 1. Any project level whose Level is
                                ' still 0 is renumbered in place to its 1-based position, so Level
                                ' values 0, 0, 3 become 1, 2, 3.
                                Dim sIndeX As Integer = 0
                                For Each g In P3.TransportServiceLevels
                                    sIndeX += 1
                                    If g.Level = 0 Then
                                        g.Level = sIndeX
                                    End If
                                    n.ServiceLevels.Add(New TransportAccessServiceLevel With {.Level = g.Level, .TimeLimitMin = g.TimeLimitMin})
                                Next


                                PerformRouteChecksSimpleDistance(n, P3.TransportStationPoints, P3)
                                AddPeopleServedToLevel(n, P3)
                                If n.MyRoutes.Count > 0 Then
                                    P3.TransportSourcePoints(Indx).MyRoutes = n.MyRoutes
                                End If

                                Indx += 1
                            Next
                    End Select
                Else
                    ' Without regeneration, the stored routes (for example those restored by
                    ' GetLoadedVIrablesFromTag) are re-classified into levels and added to the
                    ' totals.
                    For Each n In P3.TransportSourcePoints
                        CalculateTransportLevels(n, P3.TransportStationPoints, P3)
                        AddPeopleServedToLevel(n, P3)

                    Next

                End If

                ' Must follow the people-served accumulation above, because the cost-benefit uses
                ' the per-source counts it produced.
                CalculateCostBenefitForProximity(P3)

                ' Only the internet-service mode needs its latitude/longitude route points
                ' projected for drawing. The simplified mode already filled mypoints with project
                ' coordinates.
                Select Case CalculationMode
                    Case 0
                        GeneratePointsForRoute(P3, P3.GeneralInfo, False)
                    Case 1
                End Select
            Catch ex As Exception
                ' Any failure shows the full exception text and skips the steps that remain after
                ' it.
                MsgBox(ex.ToString)
            End Try

        End Sub

        ''' <summary>
        ''' Adds one source's per-level results into the project totals by position. Access-point
        ''' counts are always added. The source's people are added to a level only if that level has
        ''' at least one access point for it. For example, a source of 120 people with 2 stations at
        ''' level 0 and none at level 1 adds 2 points and 120 people to level 0 only. The project
        ''' list must have at least as many levels as the source.
        ''' </summary>
        Public Sub AddPeopleServedToLevel(ByRef o As TransportAvailabilityService, ByRef P3 As MOD_3D_Project.Project3D_Deep)

            For i As Integer = 0 To o.ServiceLevels.Count - 1
                P3.TransportServiceLevels(i).NumberOfAccessPoints += o.ServiceLevels(i).NumberOfAccessPoints
                If o.ServiceLevels(i).NumberOfAccessPoints > 0 Then
                    P3.TransportServiceLevels(i).PeopleServed += o.PeopleServed
                End If

            Next
        End Sub
        ''' <summary>
        ''' Zeroes the annual totals and rounds people served, adds each source's contribution, then
        ''' rounds the annual totals to whole units.
        ''' </summary>
        Public Sub CalculateCostBenefitForProximity(ByRef P3 As MOD_3D_Project.Project3D_Deep)

            For Each n In P3.TransportServiceLevels
                n.AnnualCostBenefitTotal = 0
                n.PeopleServed = Math.Round(n.PeopleServed, 0)
            Next

            For Each n In P3.TransportSourcePoints
                AddCostBenefitAnalysisSimple(n, P3)
            Next


            For Each n In P3.TransportServiceLevels
                n.AnnualCostBenefitTotal = Math.Round(n.AnnualCostBenefitTotal, 0)
            Next


        End Sub

        ''' <summary>
        ''' For every level where the source has an access point, adds the level's AnnualCostBenefit
        ''' times the people served there; for example, 50 × 120 adds 6000. It also adds the same
        ''' rate times the people reaching new stations to NewAnnualCostBenefitTotal. Only
        ''' AnnualCostBenefitTotal is zeroed by the caller, so the new-station total adds onto
        ''' whatever it already holds.
        ''' </summary>
        Public Sub AddCostBenefitAnalysisSimple(ByRef o As TransportAvailabilityService, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            For i As Integer = 0 To o.ServiceLevels.Count - 1
                If o.ServiceLevels(i).NumberOfAccessPoints > 0 Then
                    P3.TransportServiceLevels(i).AnnualCostBenefitTotal += P3.TransportServiceLevels(i).AnnualCostBenefit * o.ServiceLevels(i).PeopleServed
                    P3.TransportServiceLevels(i).NewAnnualCostBenefitTotal += P3.TransportServiceLevels(i).AnnualCostBenefit * o.ServiceLevels(i).NewPeopleServed
                End If

            Next

        End Sub


        ''' <summary>
        ''' Builds station points before source points, because building the sources measures their
        ''' distance to the stations.
        ''' </summary>
        Public Sub GenerateItemsFromProject3D(ByRef P3 As MOD_3D_Project.Project3D_Deep)

            P3.TransportStationPoints.Clear()
            P3.TransportStationPoints.AddRange(GenerateInterestPointFromSubwayLines(P3))


            P3.TransportSourcePoints.Clear()
            ' The old list is emptied before the property is pointed at the new list, so any other
            ' holder of the old list sees it empty.
            P3.TransportSourcePoints = GenerateListForAllExtrudedSTR(P3, P3.TransportServiceLevels)


        End Sub


        ''' <summary>
        ''' Rebuilds only the population source points, measured against the current station points.
        ''' </summary>
        Public Sub GenerateTransportSourcePointsFromProject3D(ByRef P3 As MOD_3D_Project.Project3D_Deep)

            P3.TransportSourcePoints.Clear()
            P3.TransportSourcePoints = GenerateListForAllExtrudedSTR(P3, P3.TransportServiceLevels)


        End Sub

        ''' <summary>
        ''' Rebuilds the station points from every subway line, or from the perimeter start points
        ''' when no line has stations.
        ''' </summary>
        Public Sub GenerateTransportStationPointsFromProject3D(ByRef P3 As MOD_3D_Project.Project3D_Deep)

            P3.TransportStationPoints.Clear()
            P3.TransportStationPoints.AddRange(GenerateInterestPointFromSubwayLines(P3))

        End Sub

        ''' <summary>
        ''' Makes one population point per extruded structure and keeps those with more than one
        ''' person. When the distance limit is on, a point is also kept only if some station lies
        ''' strictly closer than LimitingDistance, so with no stations nothing is kept.
        ''' TotalPopulationInProject counts only the kept points when the limit is on, but every
        ''' structure when it is off.
        ''' </summary>
        Public Function GenerateListForAllExtrudedSTR(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MyProfs As List(Of TransportAccessServiceLevel)) As List(Of TransportAvailabilityService)
            Dim OUT As New List(Of TransportAvailabilityService)
            ' The default is 2 people per 100 floor-area units. It is divided by 100 for SI and by
            ' 1000 for English, giving 0.02 and 0.002 people per unit area; for example, 5000 m²
            ' of floor area gives 100 people.
            Dim PopDensitySI As Double = 2 'people per 100 m2 
            If P3.AssumedPopulationDensity > 0 Then
                PopDensitySI = P3.AssumedPopulationDensity
            End If

            'convert density to English if necesary
            Dim SITOEN As Double = 100
            If P3.GeneralInfo.UnitSystem = 1 Then
                SITOEN = 1000
            End If

            Dim popDensityByArea As Double = PopDensitySI / SITOEN

            Dim SumPOP As Double = 0.0
            Dim TotalFloorArea As Double = 0
            P3.TotalPopulationInProject = 0.0
            If UseLimitingDistance Then
                Dim avCntr As Integer = -1

                Dim tAvailability As New TransportAvailabilityService(True)
                TransportAvailabilityService.resetTag()
                For Each A In P3.ExtrudedStructures
                    ' avCntr is the position in ExtrudedStructures and is counted even for skipped
                    ' structures, so OWNERINDEX always points back to the right structure.
                    avCntr += 1

                    Dim myavailability As TransportAvailabilityService = SetTransportAvailabilityFromEXTR(A, P3, MyProfs, avCntr, popDensityByArea)

                    If myavailability.PeopleServed > 1 Then
                        SumPOP += myavailability.PeopleServed


                        For Each ST In P3.TransportStationPoints

                            Dim Dist As Double = Node_DistancePlan(ST.PT, myavailability.MapRef.PT)
                            If Dist < LimitingDistance Then
                                OUT.Add(myavailability)
                                TotalFloorArea += myavailability.PeopleServed
                                ' Leaves at the first close station, so a structure is added at
                                ' most once.
                                Exit For
                            End If

                        Next
                    End If


                Next
            Else
                Dim avCntr As Integer = -1

                For Each A In P3.ExtrudedStructures
                    avCntr += 1
                    Dim myavailability As TransportAvailabilityService = SetTransportAvailabilityFromEXTR(A, P3, MyProfs, avCntr, popDensityByArea)
                    If myavailability.PeopleServed > 1 Then
                        OUT.Add(myavailability)
                    End If
                    TotalFloorArea += myavailability.PeopleServed
                Next
            End If
            P3.TotalPopulationInProject = TotalFloorArea


            Return OUT

        End Function


        ''' <summary>
        ''' Restores routes that were loaded separately by matching each loaded item's TAG to a
        ''' current source point and giving that point a cloned copy of the routes. Items with no
        ''' match are skipped. An exception stops the loop silently, and items already updated stay
        ''' updated.
        ''' </summary>
        Public Sub GetLoadedVIrablesFromTag(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef LoadedRoutes As List(Of TransportAvailabilityService))
            If LoadedRoutes Is Nothing Then Exit Sub
            If LoadedRoutes.Count = 0 Then Exit Sub

            Try
                For Each n In LoadedRoutes
                    Dim MyRef As TransportAvailabilityService = TransportAvailabilityService.GetFromTag(n.TAG, P3.TransportSourcePoints)
                    If Not MyRef Is Nothing Then
                        MyRef.MyRoutes = n.CloneRoutes
                    End If
                Next
            Catch ex As Exception

            End Try


        End Sub
        Public Sub RegenerateStationPointsForLine(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef u As MOD_SubwayAlignment.SubwayAlignment)
            If Not P3.TransportStationPoints Is Nothing Then
                If P3.TransportStationPoints.Count > 0 Then
                    ' Walks backwards so that RemoveAt does not shift the indices still to be
                    ' visited.
                    For s = P3.TransportStationPoints.Count - 1 To 0 Step -1
                        If P3.TransportStationPoints(s).OWNER_TAG = u.TAG Then
                            P3.TransportStationPoints.RemoveAt(s)
                        End If
                    Next
                End If

            End If
            ' New points for this line are appended at the end, so the line's stations move to the
            ' end of the list.
            P3.TransportStationPoints.AddRange(GenerateInterestPointForSubwayLine(u, P3))

        End Sub
        ''' <summary>
        ''' Places the population point at the structure's average location, in both plan and
        ''' latitude/longitude. The point gets a "latitude,longitude" owner tag and people equal to
        ''' the estimated floor area times the density. Each service level is cloned from MyProfs,
        ''' so the counts are not shared between sources.
        ''' </summary>
        Public Function SetTransportAvailabilityFromEXTR(ByRef e As ExtrudedStructure, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef MyProfs As List(Of TransportAccessServiceLevel), ByRef iIndex As Integer, ByRef popDensityByArea As Double) As TransportAvailabilityService
            Dim myAV As New TransportAvailabilityService(True)

            myAV.OWNERTYPE = 0 'extr
            myAV.OWNERINDEX = iIndex

            myAV.MapRef.PT.X = e.AveLocation.X
            myAV.MapRef.PT.Y = e.AveLocation.Y
            Dim mypt As NODE = GetProjectLatLongFrom(P3, e.AveLocation)
            ' GetProjectLatLongFrom returns latitude in Y and longitude in X, so the tag reads
            ' latitude first.
            myAV.OWNERTAG = mypt.Y & "," & mypt.X
            myAV.MapRef.LAT = mypt.Y
            myAV.MapRef.LNG = mypt.X

            Dim EstimatedNumFloors As Integer = (e.TopEL - e.BaseEL) / e.Hfloor
            EstimatedNumFloors = Math.Max(EstimatedNumFloors, 1)

            If e.Name = "TEST1" Then
                EstimatedNumFloors = EstimatedNumFloors
            End If

            'actual area of parcels in this structure is assumed from Estimated Footprint from map image
            'number of floors is set by input in Convert Grids to 3D, based on highest point of grid 
            Dim TotalFloorArea As Double = e.ReturnTotalEstimatedBuildingFloorArea

            ' For example, 5000 floor area units at 0.02 people per unit give 100 people.
            myAV.PeopleServed = TotalFloorArea * popDensityByArea
            For Each k In MyProfs
                myAV.ServiceLevels.Add(k.Clone)
            Next

            Return myAV
        End Function
        ''' <summary>
        ''' Collects every line's station points. When no line has any station, it falls back to the
        ''' start vertex of the first segment of each wall perimeter, tagged with owner type 1, so
        ''' the accessibility checks still have targets.
        ''' </summary>
        Public Function GenerateInterestPointFromSubwayLines(ByRef P3 As MOD_3D_Project.Project3D_Deep) As List(Of PointOfInterest)
            Dim OUT As New List(Of PointOfInterest)
            For Each u In P3.SubwayLines
                Dim bpi As List(Of PointOfInterest) = GenerateInterestPointForSubwayLine(u, P3)
                If bpi.Count > 0 Then
                    OUT.AddRange(bpi)
                End If
            Next

            'if there are no stations, add in endpoints of project
            If OUT.Count = 0 Then

                For Each p In P3.WallPerimeters
                    Dim ST As NODE = p.SEGS(0).GetStartVertexDX(P3.NODES, P3.NODES_VAR)
                    Dim pPOI As New PointOfInterest
                    pPOI.PT.X = ST.X
                    pPOI.PT.Y = ST.Y
                    Dim latLong As NODE = GetProjectLatLongFrom(P3, pPOI.PT)
                    pPOI.LAT = latLong.Y
                    pPOI.LNG = latLong.X
                    pPOI.OWNER_TAG = p.Tag
                    pPOI.OWNER_TYPE = 1  'set owner as perimeter
                    OUT.Add(pPOI)
                Next
            End If
            Return OUT
        End Function
        ''' <summary>
        ''' Makes one point per station. The position is the mean of the station's points, or its
        ''' PointOfRef when it has none; for example, points (0,0), (10,0) and (10,4) give (6.67,
        ''' 1.33). The points are tagged with the line's TAG so RegenerateStationPointsForLine can
        ''' find them.
        ''' </summary>
        Public Function GenerateInterestPointForSubwayLine(ByRef s As MOD_SubwayAlignment.SubwayAlignment, ByRef P3 As MOD_3D_Project.Project3D_Deep) As List(Of PointOfInterest)
            Dim OUT As New List(Of PointOfInterest)

            For Each u In s.Stations
                Dim poi As New PointOfInterest
                If u.Points.Count >= 1 Then
                    For Each k In u.Points
                        poi.PT.X += k.Point.X
                        poi.PT.Y += k.Point.Y
                    Next
                    poi.PT.X *= 1 / u.Points.Count
                    poi.PT.Y *= 1 / u.Points.Count

                Else
                    poi.PT.X = u.PointOfRef.X
                    poi.PT.Y = u.PointOfRef.Y
                End If

                Dim latLong As NODE = GetProjectLatLongFrom(P3, poi.PT)
                poi.LAT = latLong.Y
                poi.LNG = latLong.X
                poi.OWNER_TAG = s.TAG
                poi.OWNER_TYPE = 0  'makes owner subway line
                OUT.Add(poi)

                ' ExistingType 1 marks a station on a new line; the route checks add
                ' NewPeopleServed only for that type.
                If s.IsExisting Then
                    poi.ExistingType = 0 'mark as existing
                Else
                    poi.ExistingType = 1
                End If

            Next
            Return OUT

        End Function


        ''' <summary>
        ''' Turns the plan offset from MapRef's reference point into degrees and adds them to the
        ''' reference longitude and latitude. The result holds longitude in X and latitude in Y.
        ''' </summary>
        Public Function GetProjectLatLongFrom(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef e As NODE) As NODE
            Dim rt As New NODE(False)

            Dim difx, dify As Double
            difx = MapReference.DistanceToLongitudeDifferenceDegrees(P3.MapRef.RefLatitude, e.X - P3.MapRef.RefX, P3.GeneralInfo)
            dify = MapReference.DistanceToLatitude(e.Y - P3.MapRef.RefY, P3.GeneralInfo)

            Dim Xproj As Double = P3.MapRef.RefLongitude + difx
            Dim Yproj As Double = P3.MapRef.RefLatitude + dify

            rt.Y = Yproj
            rt.X = Xproj

            Return rt
        End Function

        ''' <summary>
        ''' Same as the NODE overload; the Z value of the 3D node plays no part.
        ''' </summary>
        Public Function GetProjectLatLongFrom(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef e As Node3D) As NODE
            Dim rt As New NODE(False)

            Dim difx, dify As Double
            difx = MapReference.DistanceToLongitudeDifferenceDegrees(P3.MapRef.RefLatitude, e.X - P3.MapRef.RefX, P3.GeneralInfo)
            dify = MapReference.DistanceToLatitude(e.Y - P3.MapRef.RefY, P3.GeneralInfo)

            Dim Xproj As Double = P3.MapRef.RefLongitude + difx
            Dim Yproj As Double = P3.MapRef.RefLatitude + dify

            rt.Y = Yproj
            rt.X = Xproj

            Return rt
        End Function

        ''' <summary>
        ''' Requests a route from the source to every station in range. It converts the returned
        ''' duration to minutes and files the route under the first project level whose time limit
        ''' is at least that time. A route whose time cannot be worked out (negative) is dropped. A
        ''' route slower than every limit is still stored with the last level index, but adds to no
        ''' count.
        ''' </summary>
        Public Sub PerformRouteChecksFromSource(ByRef o As TransportAvailabilityService, ByRef L As List(Of PointOfInterest), ByRef P3 As MOD_3D_Project.Project3D_Deep)

            Dim validIndecies As List(Of Integer) = GenerateIndexListOfPointsOfInterest(o, L)
            Dim ST As DateTime
            For k = 0 To validIndecies.Count - 1
                Dim indx As Integer = validIndecies(k)

                Dim pol As MapRoute
                Dim p1 As GMap.NET.PointLatLng = o.MapRef.GetGMapPoint
                Dim p2 As GMap.NET.PointLatLng = L(indx).GetGMapPoint
                pol = RoutingTransporation.GetRoute(p1, p2, WalkMode, MapSourceType, P3.GeneralInfo, api_key) 'sometimes first point is not in road

                If Not pol Is Nothing Then

                    Dim NWRoute As New TransportationMapRouteService
                    NWRoute.MyRoute = pol
                    NWRoute.MyServiceLevel = P3.TransportServiceLevels.Count - 1


                    ' Splits the duration text on spaces, so "1 hours 25 mins" becomes four
                    ' tokens.
                    Dim arr() As String = pol.Duration.Split(" "c)
                    Dim TotalMin As Double
                    Dim tpd As Double

                    Try
                        'mapquest returns time in seconds
                        tpd = CDbl(pol.Duration)
                        TotalMin = tpd
                    Catch ex As Exception
                        ' -1 marks a duration that is not a single number, which sends it to the
                        ' token parser below.
                        tpd = -1

                    End Try
                    ' Reset to unknown; each branch below must set a non-negative value or the
                    ' route is dropped.
                    TotalMin = -1

                    If MapSourceType = 2 Then
                        TotalMin = CDbl(pol.Duration) / 60
                    ElseIf tpd < 0 Then
                        If Not arr Is Nothing Then
                            TotalMin = 0
                            ' Starts at 1 so each unit word can read the number just before it.
                            ' For "1 hours 25 mins", "hours" adds 60 and "mins" adds 25, giving
                            ' 85. Only the exact tokens "mins", "hours" and "sec" are matched, in
                            ' any letter case. A non-numeric token before a unit word throws to
                            ' the caller.
                            For i As Integer = 1 To arr.GetUpperBound(0)
                                If arr(i).ToLower = "mins" Then
                                    Dim adm As Double = CDbl(arr(i - 1))
                                    ' DateTime.AddMinutes returns a new value, so ST itself does
                                    ' not change; only TotalMin carries the result.
                                    ST.AddMinutes(adm)
                                    TotalMin += adm
                                End If
                                If arr(i).ToLower = "hours" Then
                                    Dim adm As Double = CDbl(arr(i - 1))
                                    ST.AddHours(adm)
                                    TotalMin += adm * 60
                                End If

                                If arr(i).ToLower = "sec" Then
                                    Dim adm As Double = CDbl(arr(i - 1))
                                    ST.AddSeconds(adm)
                                    TotalMin += adm / 60
                                End If

                            Next
                        End If


                    Else
                        ' A plain number from a service other than type 2 is used as minutes
                        ' without conversion.
                        TotalMin = tpd
                    End If

                    NWRoute.TotalTimeMin = TotalMin

                    If TotalMin >= 0 Then
                        ' Relies on the levels being ordered by rising time limit, since the first
                        ' one that fits is chosen.
                        For i = 0 To P3.TransportServiceLevels.Count - 1
                            If P3.TransportServiceLevels(i).TimeLimitMin >= TotalMin Then
                                If o.ServiceLevels.Count - 1 < i Then
                                    o.ServiceLevels.Add(New TransportAccessServiceLevel With {.Level = i, .TimeLimitMin = P3.TransportServiceLevels(i).TimeLimitMin})
                                End If
                                o.ServiceLevels(i).NumberOfAccessPoints += 1

                                ' People are set rather than added, so several stations at the
                                ' same level do not multiply the population. New-station people
                                ' are added once per qualifying station.
                                o.ServiceLevels(i).PeopleServed = o.PeopleServed
                                If L(indx).ExistingType = 1 Then
                                    o.ServiceLevels(i).NewPeopleServed += o.PeopleServed
                                End If

                                NWRoute.MyServiceLevel = i
                                Exit For
                            End If
                        Next


                        o.MyRoutes.Add(NWRoute)
                    End If

                End If


            Next

        End Sub

        ''' <summary>
        ''' Re-classifies stored routes. A route with no positive time gets distance divided by
        ''' WalkSpeed. Each route is then counted directly into the first project level whose limit
        ''' it meets, and it stores that level's Level value rather than its index. The source's own
        ''' levels are then rebuilt from the routes by GenerateServiceLevelsFromRoutes.
        ''' </summary>
        Public Sub CalculateTransportLevels(ByRef o As TransportAvailabilityService, ByRef L As List(Of PointOfInterest), ByRef P3 As MOD_3D_Project.Project3D_Deep)
            'Calculate Service Level:
            For Each pol In o.MyRoutes

                If pol.MyRoute.Distance > 0 Then
                    If pol.TotalTimeMin <= 0 Then
                        pol.TotalTimeMin = pol.MyRoute.Distance / WalkSpeed
                    End If

                End If


                For i = 0 To P3.TransportServiceLevels.Count - 1
                    If P3.TransportServiceLevels(i).TimeLimitMin >= pol.TotalTimeMin Then
                        P3.TransportServiceLevels(i).NumberOfAccessPoints += 1
                        pol.MyServiceLevel = P3.TransportServiceLevels(i).Level
                        Exit For
                    End If
                Next
            Next
            o.GenerateServiceLevelsFromRoutes()
        End Sub

        ''' <summary>
        ''' Returns the positions in L of the stations to check, using straight plan distance with
        ''' an inclusive limit. A station exactly at LimitingDistance is checked here, even though
        ''' GenerateListForAllExtrudedSTR's strict test would not keep a structure on its account.
        ''' </summary>
        Public Function GenerateIndexListOfPointsOfInterest(ByRef o As TransportAvailabilityService, ByRef L As List(Of PointOfInterest)) As List(Of Integer)
            Dim OUT As New List(Of Integer)
            If UseLimitingDistance Then


                For k = 0 To L.Count - 1
                    'this uses map distance, not path distance like in grasshopper
                    Dim Dist As Double = Node_DistancePlan(o.MapRef.PT, L(k).PT)
                    If Dist <= LimitingDistance Then
                        OUT.Add(k)
                    End If
                Next
            Else
                For k = 0 To L.Count - 1
                    OUT.Add(k)
                Next
            End If

            Return OUT

        End Function

        ''' <summary>
        ''' Projects the latitude/longitude points of every route belonging to a source with
        ''' ShowRoute set into plan coordinates for drawing. An exception stops the work silently,
        ''' so routes after the failing one keep their old points.
        ''' </summary>
        Public Shared Sub GeneratePointsForRoute(ByRef p3 As MOD_3D_Project.Project3D_Deep, ByVal myi As ProjectInformation, ByVal GenerateFromProjCoord As Boolean)

            Try


                Dim TotalList As New List(Of PointF)


                Dim PointIndex As Integer = 0


                Dim SeenIndecies As New List(Of Integer)




                For Each n In p3.TransportSourcePoints
                    If n.ShowRoute Then
                        For Each r In n.MyRoutes
                            r.mypoints = GenerateProjectVertices(r, p3.MapRef.RefLatitude, p3.MapRef.RefLongitude, myi)
                        Next


                    End If
                Next


            Catch ex As Exception


            End Try

        End Sub

        ''' <summary>
        ''' X is the east-west length of each point's longitude offset from LongRef at that point's
        ''' latitude. Y is the north-south length of its latitude minus that of LatRef. Unlike
        ''' GetProjectLatLongFrom, no MapRef.RefX/RefY offset is added, so the points are relative
        ''' to the reference latitude/longitude.
        ''' </summary>
        Public Shared Function GenerateProjectVertices(ByRef MyRoute As TransportationMapRouteService, ByRef LatRef As Double, ByRef LongRef As Double, ByRef MyI As ProjectInformation) As List(Of PointF)
            Dim OUT As New List(Of PointF)
            Dim RefY As Double = MapReference.LongitudeToLength(LongRef, MyI, LatRef)
            Dim reflat As Double = MapReference.LatitudeToLength(LatRef, MyI)
            For Each p In MyRoute.MyRoute.Points
                Dim sxy As New PointF
                Dim Xproj As Double = MapReference.LongitudeToLength(p.Lng - LongRef, MyI, p.Lat)
                Dim Yproj As Double = MapReference.LatitudeToLength(p.Lat, MyI)
                sxy.X = Xproj
                sxy.Y = Yproj - reflat
                OUT.Add(sxy)
            Next


            Return OUT
        End Function

        ''' <summary>
        ''' Maps each route point to screen space with X growing right from Xmin and Y flipped from
        ''' Ymax, because screen Y grows downward. It joins consecutive points into a path, fills it
        ''' if a brush is given, strokes it, and writes the optional label near the average screen
        ''' position. Errors are swallowed, so a bad route simply draws nothing more.
        ''' </summary>
        Public Shared Sub Draw_Route_3d(ByRef xo As Double, ByRef yo As Double, ByRef myG As MODgraphs.GraphSetting, ByRef gmp As GMapControl, ByRef Route As TransportationMapRouteService, ByRef MyPen As Pen, ByRef g As Graphics, Optional ByRef FillBrush As Brush = Nothing, Optional MyText As String = "", Optional ByVal OptConsiderZoomExtends As Boolean = False)
            Try
                Dim Mypath As New GraphicsPath
                Dim sumy As Double = 0
                Dim xave As Double = 0

                Dim mypolygon As New List(Of PointF)
                Dim graphPoint As New PointF
                Dim CurvePointCount As Integer = -1
                Dim lastpn As New PointF

                For Each p In Route.mypoints
                    Dim gp As New PointF

                    gp.X = xo + (p.X - myG.Xmin) * myG.ScaleX
                    gp.Y = yo + (myG.Ymax - p.Y) * myG.ScaleY


                    lastpn.X = gp.X
                    lastpn.Y = gp.Y

                    xave += gp.X
                    sumy += gp.Y
                    ' PointF is a value type, so each Add stores a copy and reusing lastpn does
                    ' not alter earlier entries.
                    mypolygon.Add(lastpn)

                Next
                Dim ptsArr() As PointF
                ptsArr = mypolygon.ToArray
                ' Division binds tighter than subtraction, so this is the mean minus one pixel:
                ' three points summing to 300 give 99.
                xave = xave / Route.mypoints.Count - 1
                For i = 1 To mypolygon.Count - 1
                    Mypath.AddLine(mypolygon(i - 1), mypolygon(i))
                Next
                sumy = sumy / Route.mypoints.Count - 1

                If Not FillBrush Is Nothing Then
                    g.FillPath(FillBrush, Mypath)
                End If
                g.DrawPath(MyPen, Mypath)


                If Not MyText = "" Then
                    Dim GPtext As New PointF
                    GPtext.X = xave
                    GPtext.Y = sumy
                    g.DrawString(MyText, MOD_DrawDeepEX2D.MyFontMedium, Brushes.Red, GPtext)

                End If


            Catch ex As Exception

            End Try

        End Sub


        ''' <summary>
        ''' Times each station in range as a straight walk. Plan distance is turned into kilometres
        ''' (metres × 0.001) or miles (feet ÷ 5280) and divided by WalkSpeed for minutes. For
        ''' example, 1200 m at 0.08 gives 15 minutes, and 2640 ft at 0.048 gives about 10.4 minutes.
        ''' Levels are then assigned exactly as in PerformRouteChecksFromSource.
        ''' </summary>
        Public Sub PerformRouteChecksSimpleDistance(ByRef o As TransportAvailabilityService, ByRef L As List(Of PointOfInterest), ByRef P3 As MOD_3D_Project.Project3D_Deep)

            Dim validIndecies As List(Of Integer) = GenerateIndexListOfPointsOfInterest(o, L)
            For k = 0 To validIndecies.Count - 1
                Dim indx As Integer = validIndecies(k)
                ' A two-point route named after the loop position, kept so the result has the same
                ' shape as an internet route.
                Dim pol As New MapRoute(CStr(k))

                pol.Points.Add(o.MapRef.GetGMapPoint)
                pol.Points.Add(L(indx).GetGMapPoint)

                Dim dist As Double = Node_DistancePlan(o.MapRef.PT, L(indx).PT)
                If P3.GeneralInfo.UnitSystem <> 1 Then
                    dist *= 0.001
                Else
                    dist *= 0.0001893939393939394
                End If
                Dim Maxtime As Double = dist / WalkSpeed

                ' With a positive WalkSpeed this is never negative, so every station in range
                ' yields a stored route.
                If Maxtime >= 0 Then

                    Dim NWRoute As New TransportationMapRouteService
                    NWRoute.MyRoute = pol
                    NWRoute.MyServiceLevel = P3.TransportServiceLevels.Count - 1

                    NWRoute.TotalTimeMin = Maxtime


                    ' Stores project coordinates directly, which is why PerformAllCalcs skips
                    ' GeneratePointsForRoute in this mode.
                    NWRoute.mypoints.Add(New PointF With {.X = o.MapRef.PT.X, .Y = o.MapRef.PT.Y})
                    NWRoute.mypoints.Add(New PointF With {.X = L(indx).PT.X, .Y = L(indx).PT.Y})

                    For i = 0 To P3.TransportServiceLevels.Count - 1
                        If P3.TransportServiceLevels(i).TimeLimitMin >= Maxtime Then
                            If o.ServiceLevels.Count - 1 < i Then
                                o.ServiceLevels.Add(New TransportAccessServiceLevel With {.Level = i, .TimeLimitMin = P3.TransportServiceLevels(i).TimeLimitMin})
                            End If
                            o.ServiceLevels(i).NumberOfAccessPoints += 1

                            o.ServiceLevels(i).PeopleServed = o.PeopleServed
                            If L(indx).ExistingType = 1 Then
                                o.ServiceLevels(i).NewPeopleServed += o.PeopleServed
                            End If

                            NWRoute.MyServiceLevel = i
                            Exit For
                        End If
                    Next


                    o.MyRoutes.Add(NWRoute)
                End If


            Next

        End Sub


        ''' <summary>
        ''' Runs the train-speed pipeline for one line. It builds segments, sets cant on curves,
        ''' caps the speed on each segment, and samples the line every 1 m (5 ft in English units)
        ''' with smoothed transitions. It then runs station to station to fill times and totals. The
        ''' order matters, because each step reads fields the previous one sets.
        ''' </summary>
        Public Shared Function CalculateTrainTravelTimeFromProfile(ByRef u As MOD_SubwayAlignment.SubwayAlignment, ByRef rp As MOD_RailwaySpeedProfile.RailwaySpeedProfile, ByRef P3 As MOD_3D_Project.Project3D_Deep) As RailLineTravelResult
            Dim OUT As New RailLineTravelResult

            OUT.Name = u.Name
            If OUT.Name = "" Then
                OUT.Name = "Travel results"
            End If
            OUT.SubwayLineTag = u.TAG


            Dim segs As New List(Of RailTravelSegment)
            Dim MethodforTrainSpeed As Integer = 0 'calculates train speed from point by point analysis
            'previous method was to do a weighted average of 1/v = w1 * (1/v1) + w2 * (1/v2)...
            segs = GenerateRailTravelSegmentsFromSubwayAlignment(u)
            'set cant on curves
            SetCantForAllTravelSegments(segs, rp, P3.GeneralInfo)
            SetMaxSpeedOnRailTravelSegment(segs, rp, P3.GeneralInfo, MethodforTrainSpeed)

            Dim dxInc As Double = 1
            If P3.GeneralInfo.UnitSystem = 1 Then
                dxInc = 5
            End If
            OUT.POS = SetInitialTravelIntervalsAtX(segs, dxInc, rp) 'dx

            CalcRailineTravelResultsFromTravelSegs(segs, rp, P3, OUT.POS, OUT)

            Return OUT

        End Function
        ''' <summary>
        ''' Makes one segment between each pair of consecutive alignment points, classifies it as
        ''' straight or curved, and records the radius of curved ones. It then inserts or merges a
        ''' station segment for every station that crosses the path. The result is a
        ''' chainage-ordered list whose x1/x2 come from StationX.
        ''' </summary>
        Public Shared Function GenerateRailTravelSegmentsFromSubwayAlignment(ByRef u As MOD_SubwayAlignment.SubwayAlignment) As List(Of RailTravelSegment)
            Dim pathnode As List(Of Node3D) = u.GenereratePathPointList()
            Dim OUT As New List(Of RailTravelSegment)
            'loop through subway line points as they represent a break in continuous crossection, by cant or crossection type
            Dim ptCount As Integer = u.Points.Count - 1
            For i = 1 To ptCount
                Dim seg As New RailTravelSegment
                Dim i1 As Integer = Node3D.FindNodeIndexInPathPlan(pathnode, u.Points(i - 1).Point, True)
                Dim i2 As Integer = Node3D.FindNodeIndexInPathPlan(pathnode, u.Points(i).Point, True)
                Dim IsCurve As Boolean = False
                Select Case u.Points(i - 1).Shape
                    Case 0  'end of last shape is tangent
                        Select Case u.Points(i).Shape
                            Case 0  'end of shape is tangent, this point is a tangent - tangent intersection of shape, but may still have curvature due to sideways Z motion
                                If i < ptCount Then
                                    ' A tangent-to-tangent point still counts as a curve when the
                                    ' path bends there. A straight continuation has θ of 180°,
                                    ' whose cosine rounds to −1 and so counts as straight. A 170°
                                    ' angle gives −0.98, which is below 1 in size and so counts as
                                    ' a curve. Bends under roughly 5.7° round to 1 and count as
                                    ' straight.
                                    Dim theta As Double = FindAngle_From3Points(u.Points(i).Point, u.Points(i - 1).Point, u.Points(i + 1).Point)
                                    If Math.Abs(Math.Round(Math.Cos(theta), 2)) < 1 Then
                                        IsCurve = True
                                    End If
                                End If
                            Case 1  'end of last shape is tangent and end of present shape is arc
                                IsCurve = True
                        End Select
                    Case 1  'end of last shape is an arc
                        IsCurve = True
                End Select


                Dim Lseg As Double = Node3D.PathLengthPlan(pathnode, i1, i2)
                If IsCurve Then
                    ' The radius uses the circle through this point and its neighbours, looking
                    ' ahead where possible and otherwise using the two points behind the last one.
                    If i < ptCount Then
                        Dim cp As New Node3D
                        Dim rad As Double
                        Circle_FindRadiusAndCenterFrom3Points(u.Points(i - 1).Point, u.Points(i).Point, u.Points(i + 1).Point, cp, rad)
                        seg.r = rad
                    Else
                        Dim cp As New Node3D
                        Dim rad As Double
                        Circle_FindRadiusAndCenterFrom3Points(u.Points(i - 2).Point, u.Points(i - 1).Point, u.Points(i).Point, cp, rad)
                        seg.r = rad
                    End If

                End If
                seg.x1 = u.Points(i - 1).StationX
                seg.x2 = u.Points(i).StationX
                ' Both end nodes are included, so consecutive segments share their boundary node.
                For k = i1 To i2
                    seg.PT.Add(pathnode(k).Clone)
                Next
                seg.L = Lseg
                seg.IsCurve = IsCurve
                OUT.Add(seg)
            Next

            Dim ixrs As Integer = -1


            For Each s In u.Stations
                Dim GO1 As Double = 0
                Dim GO2 As Double = 0

                Dim slidx As List(Of Node3D) = s.IntersectionPointsWithPath(pathnode)

                Dim o As New RailTravelSegment

                Dim setindx As Boolean = True
                ' With one crossing, the station runs Length back from the crossing when the
                ' crossing is nearer the path start, and Length forward otherwise. For example, a
                ' crossing at chainage 400 near the start with Length 120 gives 280–400.
                If slidx.Count = 1 Then
                    GO1 = u.GetNodeStationAtProjection(slidx(0))
                    If Node_DistancePlan(slidx(0), pathnode(0)) <= Node_DistancePlan(slidx(0), pathnode(pathnode.Count - 1)) Then
                        GO2 = GO1
                        GO1 = GO2 - s.Length
                    Else
                        GO2 = GO1 + s.Length
                    End If
                    o.NST = slidx(0).Clone
                    o.NEND = o.NST.Clone
                ElseIf slidx.Count = 2 Then
                    GO1 = u.GetNodeStationAtProjection(slidx(0))
                    GO2 = u.GetNodeStationAtProjection(slidx(1))
                    ' Orders the two crossings by chainage and swaps the end nodes to match, so
                    ' NST is always at the lower chainage.
                    If GO1 > GO2 Then
                        SwapValues(GO1, GO2)
                        o.NST = slidx(1).Clone
                        o.NEND = slidx(0).Clone
                    Else
                        o.NST = slidx(0).Clone
                        o.NEND = slidx(1).Clone
                    End If

                ElseIf slidx.Count > 2 Then
                    ' With many crossings, the span runs from the lowest to the highest chainage.
                    ' The end nodes come from the first and last crossings in list order.
                    PointListRemoveSequentialDuplicates(slidx)
                    Dim plist As New List(Of Double)
                    For Each p In slidx
                        plist.Add(u.GetNodeStationAtProjection(p))
                    Next
                    GO1 = List_FindMIN(plist)
                    GO2 = List_FindMAX(plist)
                    o.NST = slidx(0).Clone
                    o.NEND = slidx(slidx.Count - 1).Clone
                Else
                    ' A station that does not cross the path gets a span here, but setindx = False
                    ' keeps it out of the list.
                    GO1 = s.StationLengthPosition
                    GO2 = GO1 + s.Length
                    setindx = False
                End If
                If setindx Then
                    o.x1 = GO1
                    o.x2 = GO2

                    o.L = Math.Abs(GO2 - GO1)
                    o.IsStation = True
                    o.IsCurve = False
                    RailTravelSegment.InsertOrMergeSegmentInList(o, OUT)

                End If

            Next
            Return OUT

        End Function
        ''' <summary>
        ''' Curved segments take the cant the profile gives for their radius; straight segments,
        ''' including stations, get 0.
        ''' </summary>
        Public Shared Sub SetCantForAllTravelSegments(ByRef L As List(Of RailTravelSegment), ByRef rp As MOD_RailwaySpeedProfile.RailwaySpeedProfile, ByRef MyI As ProjectInformation)
            For Each o In L
                If o.IsCurve Then
                    o.cant = rp.ReturnCantConsistentUnits(o.r, MyI.UnitSystem)
                Else
                    o.cant = 0
                End If
            Next
        End Sub

        Public Shared Sub SetMaxSpeedOnRailTravelSegment(ByRef L As List(Of RailTravelSegment), ByRef rp As MOD_RailwaySpeedProfile.RailwaySpeedProfile, ByRef MyI As ProjectInformation, Optional ByVal MyMethod As Integer = 0)
            For Each o In L
                SetMaxSpeedOnRailTravelSegment(o, rp, MyI, MyMethod)
            Next
        End Sub
        ''' <summary>
        ''' Converts the profile speeds to length per second: km/h ÷ 3.6 for SI, or mph × 5280/3600
        ''' for English. Stations get the entrance speed and straights get the interstation speed.
        ''' Curves get the speed at which the allowed unbalanced acceleration plus the cant's share
        ''' of gravity gives the centripetal acceleration, further limited by a jerk check over the
        ''' segment length.
        ''' </summary>
        Public Shared Sub SetMaxSpeedOnRailTravelSegment(ByRef o As RailTravelSegment, ByRef rp As MOD_RailwaySpeedProfile.RailwaySpeedProfile, ByRef MyI As ProjectInformation, Optional ByVal MyMethod As Integer = 0)
            Dim KPHConvertSItoEnglish As Double = (1.0 / 3.6)
            If MyI.UnitSystem = 1 Then
                KPHConvertSItoEnglish = 5280.0 / 3600.0
            End If


            If o.IsStation Then
                o.vMax = rp.SpeedEntranceStation * KPHConvertSItoEnglish
            ElseIf Not o.IsCurve Then
                o.vMax = rp.SpeedOperationalInterstation * KPHConvertSItoEnglish
            Else
                ' Gravitational acceleration in m/s² or ft/s² to match the unit system.
                Dim g As Double = 9.807
                If MyI.UnitSystem = 1 Then
                    g = 32.2
                End If

                Dim Vm1 As Double
                Dim Gaugexx As Double = 1.505 ' meters   (rule for standard guage)
                If MyI.UnitSystem = 1 Then
                    Gaugexx *= 3.280839895013123 'convert to feet
                End If

                ' Only method 0 is handled; any other value leaves a curved segment's vMax
                ' unchanged.
                Select Case MyMethod
                    Case 0 'calculate from cant
                        Dim atn As Double = rp.atcnInitial
                        Dim cant As Double = rp.ReturnCantConsistentUnits(o.r, MyI.UnitSystem)
                        Dim lx As Double = o.L

                        ' V = √(r·(a + cant·g/gauge)). For example, r 300 m, a 0.65, cant 0.1 m
                        ' gives 0.1·9.807/1.505 ≈ 0.652, √(300·1.302) ≈ 19.8 m/s, before the
                        ' interstation cap.
                        Vm1 = Math.Sqrt(o.r * (atn + (cant * g / Gaugexx)))
                        Vm1 = Math.Min(Vm1, rp.SpeedOperationalInterstation * KPHConvertSItoEnglish)
                        ' The rate of change of lateral acceleration over the segment length. When
                        ' it reaches the profile's jerk limit, the speed is lowered to the value
                        ' that would just meet the limit and capped again.
                        Dim JX As Double = atn * Vm1 / lx
                        If JX >= rp.jerkLimit Then
                            Vm1 = rp.jerkLimit * lx / atn
                            Vm1 = Math.Min(Vm1, rp.SpeedOperationalInterstation * KPHConvertSItoEnglish)
                        End If
                        o.vMax = Vm1
                End Select


            End If


        End Sub

        ''' <summary>
        ''' Runs the train from just inside the first station to just inside the last, one leg per
        ''' station. Each leg ends ddst (5 m or 15 ft) before a station segment's end. Times chain
        ''' from leg to leg, so the last leg returns the cumulative running time. Layover is added
        ''' to the total, and the average speed uses running time only.
        ''' </summary>
        Public Shared Sub CalcRailineTravelResultsFromTravelSegs(ByRef L As List(Of RailTravelSegment), ByRef rp As MOD_RailwaySpeedProfile.RailwaySpeedProfile, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef v As List(Of TrainTravelInter), ByRef o As RailLineTravelResult)

            Dim FirstX As Double = 0.0

            Dim LastX As Double = RailTravelSegment.FindXmax(L)
            o.TotalTravelTime = 0
            o.AverageSpeed = 0
            Dim ifirst As Integer = RailTravelSegment.FindFirstStationIndex(L)
            Dim ilast As Integer = RailTravelSegment.FindLastStationIndex(L)

            Dim ddst As Double = 5
            If P3.GeneralInfo.UnitSystem = 1 Then
                ddst = 15
            End If

            ' Without stations, the run starts at chainage 0 and the loop stops when it reaches
            ' the last segment.
            If ifirst >= 0 Then
                FirstX = L(ifirst).x2 - ddst 'entrance station for first part
            Else
                ifirst = 0
            End If
            If ilast >= 0 Then
                LastX = L(ilast).x2 - ddst
            Else
                ilast = L.Count - 1
            End If
            'first segment

            Dim indxx As Integer = RailTravelSegment.FindStartIndexAtX(L, FirstX)
            Dim indxLast As Integer = RailTravelSegment.FindNextStationIndex(L, indxx)
            If indxLast < 0 Then
                indxLast = L.Count - 1
            End If

            Dim finished As Boolean = False
            Dim TstartSe As Double = FirstX
            Dim TendsegX As Double

            Dim iVPend As Integer = -1
            Dim Tsegt1 As Double


            Dim SecondPartOfMethod2 As Boolean = False


            While Not finished

                ' Each leg stops ddst short of the next station's end, and the next leg starts
                ' from that same point.
                TendsegX = L(indxLast).x2 - ddst

                'necessary parts of std method
                Tsegt1 = CalculateTrainSpeedsbetweenTravelPoints(TstartSe, TendsegX, v, rp, P3.GeneralInfo, iVPend, SecondPartOfMethod2)
                ' The first leg starts without dwell; every later leg adds the dwell time at its
                ' starting stop.
                SecondPartOfMethod2 = True

                ' The loop ends only when the next station index equals ilast.
                If indxLast = ilast Then
                    'is last segment


                    finished = True


                    o.TotalTravelTime = Tsegt1 + rp.LayoverTime
                    If iVPend >= 0 Then
                        ' iVPend is the last sample of the final leg, and POS is the same list the
                        ' legs filled, so layover becomes that sample's stay time.
                        o.POS(iVPend).t2 = o.POS(iVPend).t1 + rp.LayoverTime
                    End If
                    o.AverageSpeed = (TendsegX - FirstX) / Tsegt1


                    Exit While
                End If

                TstartSe = TendsegX

                indxx = indxLast
                indxLast = RailTravelSegment.FindNextStationIndex(L, indxx)

            End While

            ' Samples beyond the final stop are cleared to speed 0 and time −1, so only the
            ' simulated run carries values.
            If iVPend > 0 Then

                For k = iVPend + 1 To o.POS.Count - 1
                    o.POS(k).v = 0
                    o.POS(k).t1 = -1
                    o.POS(k).t2 = -1
                Next



            End If


        End Sub


        ''' <summary>
        ''' Samples each segment from x1 to x2 every DX and keeps only samples strictly beyond the
        ''' previous one. Shared boundaries are therefore not duplicated and x rises through the
        ''' list; for example, segments 0–3 and 3–6 with DX 1 give 0,1,2,3,4,5,6. Each sample takes
        ''' its segment's vMax and index. Where the cap changes between segments, the neighbouring
        ''' samples are lowered along an acceleration curve so the cap never jumps.
        ''' </summary>
        Public Shared Function SetInitialTravelIntervalsAtX(ByRef L As List(Of RailTravelSegment), ByRef DX As Double, ByRef rp As MOD_RailwaySpeedProfile.RailwaySpeedProfile) As List(Of TrainTravelInter)
            Dim sgcount As Integer = -1

            Dim OUT As New List(Of TrainTravelInter)


            For Each sg In L
                sgcount += 1
                Dim x1 As Double = sg.x1
                Dim x2 As Double = sg.x2
                Dim myDX As Double = DX
                Dim BoolInc As Boolean = True
                If myDX < 0 Then BoolInc = False

                Dim x As Double = x1

                'do double loop to detect all crossections where each beams start and end as these 
                While (BoolInc And x <= x2) Or (Not BoolInc And x >= x2)

                    'create segment

                    Dim [ON] As New TrainTravelInter
                    [ON].x = x
                    [ON].vMax = sg.vMax
                    [ON].iSEG = sgcount


                    If OUT.Count > 0 Then
                        If x > OUT(OUT.Count - 1).x Then
                            OUT.Add([ON])
                        End If
                    Else
                        OUT.Add([ON])
                    End If

                    x += myDX
                End While

            Next

            Dim jListCount As Integer = OUT.Count - 1

            For j = 1 To jListCount
                ' When the next cap is lower, earlier samples are pulled down from the boundary
                ' backwards. When it is higher, later samples are pulled down forwards from the
                ' last sample of the slower segment.
                If Not OUT(j).iSEG = OUT(j - 1).iSEG Then
                    If OUT(j).vMax < OUT(j - 1).vMax Then
                        TransitionToGreaterSpeedsBackwards(OUT, j, rp)
                    ElseIf OUT(j).vMax > OUT(j - 1).vMax Then
                        TransitionToGreaterSpeedsForward(OUT, j - 1, rp)
                    Else
                        'equal

                    End If


                End If
            Next

            'first loop is just to create all crossections where each beam starts and ends
            Return OUT

        End Function
        ''' <summary>
        ''' Walks from sample i toward the start. Each earlier cap is limited to the speed reachable
        ''' from sample i's cap over their distance, stopping at the first sample that is already
        ''' low enough.
        ''' </summary>
        Public Shared Sub TransitionToGreaterSpeedsBackwards(ByRef v As List(Of TrainTravelInter), ByRef i As Integer, ByRef rp As MOD_RailwaySpeedProfile.RailwaySpeedProfile)
            'set travel interval i to the speed of segment i+1 starting at segment i

            Dim dxT As Double

            For k = i - 1 To 0 Step -1
                dxT = Math.Abs(v(i).x - v(k).x)
                Dim vk As Double = AdjustTransitionSpeedsFromStartingPoint(dxT, v(i).vMax, v(k).vMax, rp.Acceleration, rp.JerkBasic)
                If vk < v(k).vMax Then
                    v(k).vMax = vk
                Else
                    v(k).vMax = v(k).vMax
                    Exit For
                End If
            Next
        End Sub

        ''' <summary>
        ''' Walks from sample i toward the end. Each later cap is limited to the speed reachable
        ''' from sample i's cap over their distance, stopping at the first sample that needs no
        ''' change.
        ''' </summary>
        Public Shared Sub TransitionToGreaterSpeedsForward(ByRef v As List(Of TrainTravelInter), ByRef i As Integer, ByRef rp As MOD_RailwaySpeedProfile.RailwaySpeedProfile)
            'set travel interval i to the speed of segment i+1 starting at segment i

            Dim dxT As Double

            For j = i + 1 To v.Count - 1
                dxT = Math.Abs(v(j).x - v(i).x)
                Dim vk As Double = AdjustTransitionSpeedsFromStartingPoint(dxT, v(i).vMax, v(j).vMax, rp.Acceleration, rp.JerkBasic)
                If vk < v(j).vMax Then
                    v(j).vMax = vk
                Else
                    v(j).vMax = v(j).vMax
                    Exit For
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns the speed after covering dx when going from Vi toward vFmax. For speeding up it
        ''' uses the given jerk and acceleration magnitudes as they are. For slowing down it flips
        ''' both signs. It hands the work to the triangular or trapezoidal solver.
        ''' </summary>
        Public Shared Function AdjustTransitionSpeedsFromStartingPoint(ByRef dx As Double, ByRef Vi As Double, ByRef vFmax As Double, ByRef aMaxABS As Double, ByRef jerkInit As Double) As Double
            'function uses accerlation to adjust from Vi to vFMax over dx and assumes jerkinit as upper jerk limit
            ' on trapezoidal acceleration sections))

            'set signed  amax
            'set signed jerk
            'determine if triangular during acceleration


            Dim aMax As Double
            Dim jerk As Double
            If Vi = vFmax Then Return Vi 'no change on acceleration
            If vFmax > Vi Then
                aMax = aMaxABS
            Else
                aMax = -aMaxABS
            End If
            jerk = jerkInit 'must set after aMax is determined for deceleration
            If vFmax < Vi Then
                jerk = jerk * -1
            End If


            ' The product below reduces to 2·(vFmax − Vi). The triangular branch is therefore
            ' taken when twice the speed change is within aMax: going from 0 to 10 with aMax 1
            ' gives 20, so that case is trapezoidal.
            Dim tAcel As Double = (vFmax - Vi) * 2 / jerk  'time to accelerate or decelerate
            Dim AccelJX As Double = jerk * tAcel 'check for triang or trapz
            Dim AccelTriangular As Boolean = Math.Abs(AccelJX) <= Math.Abs(aMax)


            'calc to triangular accel or decel if AccelTriangular
            If AccelTriangular Then

                Return TransitionTriangularAccelerationVf(dx, jerk, vFmax, Vi)
            Else
                Return TransitionTrapezoidalAccelerationVf(dx, jerk, aMax, vFmax, Vi)

            End If

        End Function
        'function uses triangular accel from vi to vf over distance dx
        Public Shared Function TransitionTriangularAccelerationVf(ByRef DX As Double, m As Double, ByRef vFmax As Double, ByRef vi As Double) As Double
            ' Forces the sign of the jerk to match the direction of the speed change, whatever
            ' sign the caller passed.
            If vFmax > vi Then
                m = Math.Abs(m)
            ElseIf vFmax < vi Then
                m = -Math.Abs(m)
            End If
            Dim txx As Double = (vFmax - vi) * 2 / m
            Dim dxHalf As Double = 0.5 * txx
            Dim vHalf As Double = vi + m * (dxHalf ^ 2) / 2

            Dim dxHAlf2ndHalf As Double = vi * dxHalf + m * (dxHalf ^ 3) / 6
            Dim aPeak As Double = m * txx / 2

            If DX <= dxHAlf2ndHalf Then
                Dim mt As Boolean
                ' Solves (m/6)t³ + vi·t − DX = 0 on [0, txx/2], the distance covered while the
                ' acceleration ramps up.
                Dim xresult As Double = CUBIC_Bisect(0, txx / 2, 0.05, m / 6, 0, vi, -DX, mt)
                If mt Then


                    Return vi + m * (xresult ^ 2) / 2
                End If
                Return vi
            End If


            Dim dxHalfTotal As Double = vHalf * dxHalf + aPeak * dxHalf ^ 2 / 2 - m * dxHalf ^ 3 / 6

            If DX < dxHalfTotal Then

                Dim matCheck As Boolean
                ' In the second half the acceleration falls from aPeak, so distance is vHalf·t +
                ' aPeak·t²/2 − m·t³/6. The target is DX less the first-half distance.
                Dim Xuse As Double = CUBIC_Bisect(0, txx / 2, 0.05, -m / 6, aPeak / 2, vHalf, -DX + dxHAlf2ndHalf, matCheck)

                If matCheck Then


                    Return vHalf + aPeak * Xuse - m * (Xuse ^ 2) / 2
                Else
                    Return vi
                End If


            End If



            Return vFmax


        End Function
        ''' <summary>
        ''' Uses three phases: acceleration ramps with jerk m up to aMax over txa = aMax/m, holds
        ''' aMax for t4, then ramps back down over txa. It finds which phase DX ends in, solves that
        ''' phase's distance equation for time, and returns the speed there, or vFmax past the end.
        ''' For example, m 0.6 and aMax 1.2 give txa 2 s, and from rest 1.2 at the ramp end after
        ''' 0.8 of distance.
        ''' </summary>
        Public Shared Function TransitionTrapezoidalAccelerationVf(ByRef DX As Double, m As Double, aMax As Double, ByRef vFmax As Double, ByRef vi As Double) As Double
            'solve for triangular acceleration, |Jerk| = jerkinit until triangular acceleration <= aMax
            If vFmax > vi Then
                aMax = Math.Abs(aMax)
                m = Math.Abs(m)
            Else
                aMax = -Math.Abs(aMax)
                m = -Math.Abs(m)
            End If
            Dim txa As Double = aMax / m 'time zero to amax

            Dim vaMax As Double = vi + m * txa ^ 2 / 2

            Dim dx1 As Double = vi * txa + m * txa ^ 3 / 6
            If DX <= dx1 Then

                Dim matCheck As Boolean
                ' Bisects (m/6)t³ + vi·t − DX = 0 over the ramp-up time to find when DX is
                ' reached.
                Dim XuseS As Double = CUBIC_Bisect(0, txa, 0.05, m / 6, 0, vi, -DX, matCheck)
                If matCheck Then


                    Return vi + m * (XuseS ^ 2) / 2
                End If
                Return vi
            End If


            Dim t4 As Double = (vFmax - vi - m * txa) / aMax

            Dim vFinal As Double = vaMax + aMax * t4
            Dim dx2 As Double = vaMax * t4 + aMax * t4 ^ 2 / 2
            If DX <= dx2 + dx1 Then

                Dim xaccel As Double = DX - dx1
                Dim rx1 As Double, rx2 As Double
                Dim pt As Double
                ' Solves (aMax/2)t² + vaMax·t − xaccel = 0 for the constant-acceleration phase,
                ' taking rx1 if it is positive, else rx2. pt stays 0 if neither root is positive,
                ' which returns vaMax.
                If Solve_Quadratic(rx1, rx2, aMax / 2, vaMax, -xaccel) Then
                    If rx2 > 0 Then
                        pt = rx2
                    End If

                    If rx1 > 0 Then
                        pt = rx1
                    End If

                    Return vaMax + aMax * pt
                End If
                Return vaMax
            End If
            Dim dxfinalTotal As Double = vFinal * txa + aMax * txa ^ 2 / 2 - m * txa ^ 3 / 6
            If DX < dx1 + dx2 + dxfinalTotal Then
                Dim matCheck3 As Boolean
                ' Ramp-down phase: the distance past the first two phases solves −(m/6)t³ +
                ' (aMax/2)t² + vFinal·t − remaining = 0.
                Dim X4 As Double = CUBIC_Bisect(0, txa, 0.05, -m / 6, aMax / 2, vFinal, -DX + dx2 + dx1, matCheck3)
                If matCheck3 Then


                    Return vFinal + aMax * X4 - m * (X4 ^ 2) / 2
                Else
                    Return vFinal
                End If

            End If


            Return vFmax
        End Function

        ''' <summary>
        ''' Builds the speed and time for every sample from the stop at x1 to the stop at x2. It
        ''' caps speeds at the interstation limit, lowered for short legs, and accelerates from rest
        ''' at x1 until the cap is met. It brakes back to rest at x2, holds the cap between, and
        ''' smooths any over-steep drops. Times then accumulate from the previous leg. The function
        ''' returns the time at x2 and sets iVPEND to its sample.
        ''' </summary>
        Public Shared Function CalculateTrainSpeedsbetweenTravelPoints(ByRef x1 As Double, ByRef x2 As Double, ByRef v As List(Of TrainTravelInter), ByRef rp As MOD_RailwaySpeedProfile.RailwaySpeedProfile, ByRef MyI As ProjectInformation, ByRef iVPEND As Integer, OptAddDwellTimeToStart As Boolean) As Double

            'calculate the minimum  brake distance from Vmax 
            Dim Vmaxstation As Double = rp.SpeedOperationalInterstation
            Dim KPHConvertSItoEnglish As Double = (1.0 / 3.6)
            Dim DxMinTransFactor As Double = 30
            If MyI.UnitSystem = 1 Then
                KPHConvertSItoEnglish = 5280.0 / 3600.0
                DxMinTransFactor = 100
            End If
            Vmaxstation *= KPHConvertSItoEnglish
            'this dx allows the trpapeoidal acceleration to taper to zero from max when Jerk = Jmin


            'first section is completely accel to the vMax from beforehand or accel to vmax in interstation
            Dim i1 As Integer = FindIndexTrainTravelAtX(v, x1)
            Dim i2 As Integer = FindIndexTrainTravelAtX(v, x2)

            Dim m As Double = rp.Acceleration
            Dim Jerk As Double = rp.JerkBasic


            ' The distance needed to reach, or come down from, the capped speed from rest; the
            ' acceleration at one end and the braking at the other each need this much.
            Dim lbrk As Double = BrakeDistanceSimple(Vmaxstation, m, Jerk)
            Dim dxT As Double = x2 - x1

            ' The spare length kept between acceleration and braking is 30 m (100 ft), but never
            ' more than a quarter of the leg; an 80 m leg allows 20.
            DxMinTransFactor = Math.Min(DxMinTransFactor, dxT * 0.25)

            If lbrk * 2 + DxMinTransFactor > dxT Then
                ' When accelerating, braking and the spare length do not fit, the cap is lowered.
                ' lbrk is passed by reference and comes back as the braking distance for the
                ' lowered speed, which the split points below use.
                Vmaxstation = AdjustedMaxSpeedToMatchMinTransitionLength(Math.Abs(dxT), Vmaxstation, Jerk, m, DxMinTransFactor, lbrk)
            End If

            'first loop set vMax of all segments to max speed allow Vmaxstation
            For k = i1 To i2
                v(k).vMax = Math.Min(v(k).vMax, Vmaxstation)
            Next

            Dim x1acine As Double = x1 + lbrk
            Dim x2deccel As Double = x2 - lbrk
            Dim vAccelIndxe As Integer = -1
            ' Only samples within one braking distance of x1 are accelerated, each from rest over
            ' its distance from x1. The first sample to reach its cap ends the ramp, and cruising
            ' starts just after it.
            For k = i1 + 1 To i2 - 1

                If v(k).x <= x1acine Then
                    dxT = v(k).x - v(i1).x

                    Dim vk As Double = AdjustTransitionSpeedsFromStartingPoint(dxT, 0, Vmaxstation, m, Jerk)
                    If vk < v(k).vMax Then
                        v(k).v = vk
                    Else
                        v(k).v = v(k).vMax
                        vAccelIndxe = k + 1

                        Exit For
                    End If
                End If

            Next
            ' If no sample in range reached its cap, the leg has no cruising start and returns 0
            ' as its time.
            If vAccelIndxe < 0 Then
                Return 0 'something went wrong here, bad vi input will result in error

            End If

            Dim vDeccel As Integer = -1
            ' This mirrors the acceleration from x2 backwards, giving the braking curve, and never
            ' goes below the cruising start.
            For k = i2 - 1 To vAccelIndxe Step -1
                If v(k).x >= x2deccel Then
                    dxT = v(i2).x - v(k).x

                    Dim vk As Double = AdjustTransitionSpeedsFromStartingPoint(dxT, 0, Vmaxstation, m, Jerk)

                    If vk < v(k).vMax Then
                        v(k).v = vk
                    Else
                        v(k).v = v(k).vMax
                        vDeccel = k + 1

                        Exit For
                    End If
                End If

            Next
            ' Cruise is filled only when both ramps met their caps; otherwise the leg stays as
            ' ramps alone.
            If vAccelIndxe >= 0 And vDeccel >= 0 Then


                For k = vAccelIndxe To vDeccel
                    v(k).v = v(k).vMax
                Next

            End If

            'check speeds between constant velocity intervals for equal points where acceleration is greater


            Dim Accel As Double = 0
            ' Looks for a step where speed falls by more than 10% toward x2 with an implied
            ' deceleration above 1.05 times the profile acceleration. Samples before it are then
            ' rebuilt as a braking curve ending at the lower speed, stopping at the first one
            ' already at its cap.
            For k = i2 - 1 To i1 + 1 Step -1
                Accel = Math.Abs((v(k).v - v(k + 1).v) / Math.Abs(v(k).t1 - v(k + 1).t1))

                If Accel > 1.05 * rp.Acceleration Then
                    If (v(k).v > v(k + 1).v And (v(k).v - v(k + 1).v > 0.1 * v(k + 1).v)) Then

                        For indx = k To i1 + 1 Step -1
                            dxT = v(k + 1).x - v(indx).x
                            Dim vinta As Double = AdjustTransitionSpeedsFromStartingPoint(dxT, v(k + 1).v, Vmaxstation, m, Jerk)
                            If vinta < v(indx).vMax Then
                                v(indx).v = vinta
                            Else
                                v(indx).v = v(indx).vMax
                                Exit For
                            End If


                        Next

                    End If

                End If
            Next

            ' Dwell adds stay time only to the starting sample; every other sample has t2 equal to
            ' t1.
            If OptAddDwellTimeToStart Then
                v(i1).t2 = v(i1).t1 + rp.DwellTime
            End If
            ' Each sample's arrival is the previous sample's departure plus distance over average
            ' speed, so times carry on from earlier legs. One metre between speeds 0 and 2 takes 1
            ' second.
            For k = i1 + 1 To i2
                Dim tsg As Double = CalculateTravelTimeBetweenTwoPoints(v(k - 1).v, v(k).v, v(k).x - v(k - 1).x)


                ' Two samples both at rest give −1 from CalculateTravelTimeBetweenTwoPoints, which
                ' is taken as no time.
                If tsg <= 0 Then

                    k = k
                    tsg = 0

                End If

                v(k).t1 = v(k - 1).t2 + tsg
                v(k).t2 = v(k).t1

            Next
            'iterate through all crossections and check when speeds cause an increase of speed /unit length that is greater than rp.Acceleration as beam moves to the right

            'set vi to v1 based on traveling vmax from previous section

            iVPEND = i2

            CalculateTrainSpeedsbetweenTravelPoints = v(i2).t2

        End Function

        ''' <summary>
        ''' Uses the mean of the two speeds, which is exact for constant acceleration; 5 m between
        ''' 10 and 14 takes 5/12 ≈ 0.42. It returns −1 when both are zero, because no time can be
        ''' formed.
        ''' </summary>
        Public Shared Function CalculateTravelTimeBetweenTwoPoints(ByRef v1 As Double, ByRef v2 As Double, ByRef DX As Double) As Double
            If v1 = 0 And v2 = 0 Then Return -1

            If v1 = v2 Then
                Return DX / v1
            Else
                Dim Vave As Double = (v1 + v2) / 2
                Return DX / Vave

            End If


        End Function
        ''' <summary>
        ''' Steps the speed down from Vfmax in 40 equal steps, 0.5 apart when Vfmax is 20. It
        ''' returns the first speed whose double braking distance plus the minimum spare length fits
        ''' strictly inside dx, and updates lbrk to match. If none fits it returns 5% of Vfmax. A
        ''' zero jerk or acceleration returns Vfmax unchanged.
        ''' </summary>
        Public Shared Function AdjustedMaxSpeedToMatchMinTransitionLength(ByRef dx As Double, ByRef Vfmax As Double, ByRef m As Double, ByRef Amax As Double, ByRef minTransition As Double, ByRef lbrk As Double) As Double

            'has no acceleration, return Vfmax
            If m = 0 Then Return Vfmax
            If Amax = 0 Then Return Vfmax


            Dim totalintervals As Double = 40
            Dim vint As Double = Vfmax / totalintervals

            For ctrx = Vfmax To 0 Step -vint
                lbrk = BrakeDistanceSimple(ctrx, Amax, m)

                If lbrk * 2 + minTransition < dx Then
                    Return ctrx
                End If
            Next
            Return Vfmax * 0.05 'some minimum speed
        End Function
        ''' <summary>
        ''' Returns the sample i with v(i).x ≤ x &lt; v(i+1).x. A position beyond the last sample
        ''' gives the last index, and one before the first sample, or an empty list, gives −1. For x
        ''' values 0, 1, 2, a position of 1.5 gives 1 and 5 gives 2. The samples must be in rising
        ''' x, as SetInitialTravelIntervalsAtX makes them.
        ''' </summary>
        Public Shared Function FindIndexTrainTravelAtX(ByRef v As List(Of TrainTravelInter), ByRef x As Double) As Integer
            If v Is Nothing Then Return -1
            If v.Count = 0 Then Return -1
            If x < v(0).x Then Return -1

            For i = 0 To v.Count - 2
                If x >= v(i).x And x < v(i + 1).x Then Return i
            Next
            Return v.Count - 1
        End Function

        ''' <summary>
        ''' Distance to go between rest and vi, valid both ways because the profile is symmetric.
        ''' m·Xt works out to 2·vi. If that is within aMAX, the triangular formula is used with it
        ''' as the peak acceleration; otherwise the trapezoidal one is used with aMAX.
        ''' </summary>
        Public Shared Function BrakeDistanceSimple(ByRef vi As Double, ByRef aMAX As Double, ByRef m As Double) As Double

            Dim Xt As Double = vi * 2 / m
            Dim Jmaxt As Double = m * Xt

            If Math.Abs(Jmaxt) <= Math.Abs(aMAX) Then


                Return BrakeDistanceTriangAccel(0, vi, Math.Abs(Jmaxt), m)

            Else


                Return BrakeDistanceTrapAccel(0, vi, Math.Abs(aMAX), m)
            End If
        End Function


        ''' <summary>
        ''' Adds the ramp-up distance x2, the constant-acceleration distance x3 and the ramp-down
        ''' distance. Note that x1 holds the speed at the end of the ramp, not a distance. From 0 to
        ''' 20 with aMAX 1.2 and m 0.6 it gives about 0.8 + 166.1 + 41.6 ≈ 208.5.
        ''' </summary>
        Public Shared Function BrakeDistanceTrapAccel(ByRef vi As Double, ByRef vFMAX As Double, ByRef aMAX As Double, ByRef m As Double) As Double

            'functin returns the braking distance from vi to vf max using the laike known parameters
            Dim txa As Double = aMAX / m
            Dim txv As Double, x1 As Double, x2 As Double, x3 As Double

            x1 = vi + m * txa ^ 2 / 2
            x2 = vi * txa + m * txa ^ 3 / 6

            txv = (vFMAX - vi - m * txa) / aMAX
            Dim vVmax As Double = x1 + aMAX * txv
            x3 = x1 * txv + aMAX * txv ^ 2 / 2


            BrakeDistanceTrapAccel = vVmax * txa + aMAX * txa ^ 2 / 2 - m * txa ^ 3 / 6 + x3 + x2
        End Function


        ''' <summary>
        ''' Acceleration ramps up to aMAX and straight back down, so the distance is the ramp-up
        ''' part x2 plus the ramp-down part starting from speed x1.
        ''' </summary>
        Public Shared Function BrakeDistanceTriangAccel(ByRef vi As Double, ByRef vFMAX As Double, ByRef aMAX As Double, ByRef m As Double) As Double

            'functin returns the braking distance from vi to vf max using the laike known parameters
            Dim txa As Double = aMAX / m
            Dim x1 As Double, x2 As Double

            x1 = vi + m * txa ^ 2 / 2
            x2 = vi * txa + m * txa ^ 3 / 6

            Dim vVmax As Double = x1


            BrakeDistanceTriangAccel = vVmax * txa + aMAX * txa ^ 2 / 2 - m * txa ^ 3 / 6 + x2
        End Function
    End Class
    ''' <summary>
    ''' One sample of the train run at chainage x. v and vMax are in length per second, t1 is the
    ''' arrival time and t2 the departure time, which differ only at stops with dwell or layover.
    ''' iSEG is the index of the RailTravelSegment it was sampled from, and −1 means it has not been
    ''' assigned.
    ''' </summary>
    Public Class TrainTravelInter
        Public v As Double  'velocity at position x
        Public x As Double  'x travel location
        Public vMax As Double   'maximum velocity allowed
        Public t1 As Double 'time at start of interval
        Public t2 As Double 'time at end of interval 
        Public accel As Double  'acceleration throughout travel interval
        Public iSEG As Integer = -1 'index of Rail travel segment that this object resides
        ''' <summary>
        ''' Writes a wrapper element carrying ID, then each sample with its 0-based list position as
        ''' its ID.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef L As List(Of TrainTravelInter), ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "TrainTravelInterList")


            Dim n As Integer = -1
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            For Each s In L
                n += 1


                s.WriteToXML(w, n, "TrainTravelInter")
            Next


            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Replaces L with a new list and reads only "TrainTravelInter" children, ignoring any
        ''' other elements.
        ''' </summary>
        Public Shared Sub ReadXMlList(ByRef L As List(Of TrainTravelInter), ByRef wn As Xml.XmlNodeList)
            L = New List(Of TrainTravelInter)
            For Each n As XmlNode In wn
                Select Case n.LocalName
                    Case "TrainTravelInter"
                        Dim ns As New TrainTravelInter
                        ns.ReadXML(n.ChildNodes)
                        L.Add(ns)

                End Select
            Next
        End Sub
        ''' <summary>
        ''' Values are written by implicit conversion to String and read back by implicit conversion
        ''' of InnerText, which in Visual Basic both follow the current culture.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "TrainTravelInter")

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("v", v)
            w.WriteElementString("x", x)
            w.WriteElementString("vMax", vMax)
            w.WriteElementString("t1", t1)
            w.WriteElementString("t2", t2)
            w.WriteElementString("accel", accel)
            w.WriteElementString("iSEG", iSEG)


            w.WriteEndElement()


        End Sub
        ''' <summary>
        ''' Elements that are missing leave the field at its current value, and unknown elements are
        ''' ignored.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each n As XmlNode In wn
                Select Case n.LocalName
                    Case "v"
                        v = n.InnerText
                    Case "x"
                        x = n.InnerText
                    Case "vMax"
                        vMax = n.InnerText
                    Case "t1"
                        t1 = n.InnerText
                    Case "t2"
                        t2 = n.InnerText
                    Case "accel"
                        accel = n.InnerText
                    Case "iSEG"
                        iSEG = n.InnerText

                End Select
            Next

        End Sub
    End Class
    ''' <summary>
    ''' A stretch of line between chainages x1 and x2. It holds the plan path nodes, the length
    ''' along the path, whether it is curved and its radius, cant, and the speed cap
    ''' SetMaxSpeedOnRailTravelSegment gives it. Station segments also carry their end nodes NST and
    ''' NEND.
    ''' </summary>
    Public Class RailTravelSegment
        Public x1 As Double
        Public x2 As Double
        Public NST As New Node3D
        Public NEND As New Node3D
        Public PT As New List(Of Node3D)

        Public L As Double  'length of path segment along path

        Public IsCurve As Boolean   'denotes if segment has curvature, or is just Z straight section
        Public r As Double  'r is radius of curve from line

        Public cant As Double



        Public vMax As Double        'maximum speed for segment.  Method properly accelarates to Vf and due not start benyond the crossection giving the max speed 'max speed, decelerating within the crossection

        Public atcn As Double
        Public jerk As Double

        Public HasMaxEntranceSpeed As Boolean     'must start the segment at speed 0 or at maximum (maximum of previous train beam to entrance station or vmax/layover speed)
        Public ComesToStopAtEnd As Boolean  'Indicator that the beam comes to a stop at the end of the segment
        Public IsStation As Boolean
        ''' <summary>
        ''' Places the station segment o into the chainage-ordered list and trims or removes
        ''' neighbours so the list stays end to end. For example, with [0–100] and [100–200],
        ''' inserting a station at 80–130 gives [0–80], [80–130], [130–200]. Where an entry is
        ''' replaced rather than inserted, a shallow copy of o is stored, so o itself is not in the
        ''' list and its node objects are shared.
        ''' </summary>
        Public Shared Sub InsertOrMergeSegmentInList(ByRef o As RailTravelSegment, ByRef L As List(Of RailTravelSegment))


            If L.Count = 0 Then
                L.Add(o)
                Exit Sub
            End If
            Dim IstartX As Integer = FindStartIndexAtX(L, o.x1)
            Dim IendX As Integer = FindStartIndexAtX(L, o.x2)
            If IstartX >= 0 And IendX >= 0 Then
                ' Intervals are half-open, so an end exactly at a segment's x2 is found in the
                ' next segment. For a station at 20–100 in [0–100], [100–200], this pulls the end
                ' back into the first segment.
                If IendX = IstartX + 1 Then
                    If o.x2 = L(IstartX).x2 Then
                        IendX = IstartX
                    End If
                End If

                If IendX <> IstartX Then
                    If IendX < IstartX Then
                        SwapValues(IendX, IstartX)
                    End If
                    If IendX = IstartX + 1 Then
                        If o.x1 = L(IstartX).x1 And o.x2 = L(IendX).x2 Then
                            L.RemoveAt(IendX)
                            L(IstartX) = CType(o.MemberwiseClone, RailTravelSegment)

                        ElseIf o.x1 > L(IstartX).x1 And o.x2 < L(IendX).x2 Then

                            L.Insert(IstartX + 1, o)
                            IendX += 1
                            L(IstartX).x2 = o.x1
                            L(IendX).x1 = o.x2
                        ElseIf o.x1 = L(IstartX).x1 And o.x2 < L(IendX).x2 Then

                            L(IstartX) = CType(o.MemberwiseClone, RailTravelSegment)
                            L(IendX).x1 = o.x2
                        ElseIf o.x1 > L(IstartX).x1 And o.x2 = L(IendX).x2 Then
                            L(IendX) = CType(o.MemberwiseClone, RailTravelSegment)
                            L(IstartX).x2 = o.x1
                        Else
                            'do nothing, the  being inserted is outside of the range

                        End If

                    End If

                ElseIf IendX = IstartX Then
                    'is inside one segment (only split logic here )
                    If o.x1 = L(IstartX).x1 And o.x2 = L(IstartX).x2 Then
                        L(IstartX) = CType(o.MemberwiseClone, RailTravelSegment)
                    ElseIf o.x1 = L(IstartX).x1 And o.x2 < L(IstartX).x2 Then
                        L.Insert(IstartX, o)
                        L(IstartX + 1).x1 = o.x2
                    ElseIf o.x1 > L(IstartX).x1 And o.x2 < L(IstartX).x2 Then
                        ' Splitting one segment into three: the original object becomes the left
                        ' part. The right part is a shallow copy of it, so both share PT and the
                        ' node objects.
                        Dim ox As Double = L(IstartX).x2
                        L.Insert(IstartX + 1, o)
                        L(IstartX).x2 = o.x1
                        Dim rightRemainder As RailTravelSegment = CType(L(IstartX).MemberwiseClone, RailTravelSegment)
                        rightRemainder.x1 = o.x2
                        rightRemainder.x2 = ox
                        L.Insert(IstartX + 2, rightRemainder)

                    ElseIf o.x1 > L(IstartX).x1 And o.x2 = L(IstartX).x2 Then
                        L.Insert(IstartX + 1, o)
                        L(IstartX).x2 = o.x1
                    ElseIf o.x1 > L(IstartX).x1 And o.x2 > L(IstartX).x2 Then
                        ' Happens when o starts in the last segment and runs past its end, since
                        ' FindStartIndexAtX returns the last index for any x beyond the list.
                        L.Add(o)
                        L(IstartX).x2 = o.x1
                    Else
                        'again, do nothing
                    End If
                Else
                    'something is wrong, do nothing

                End If
            Else

                'check left side
                Dim vpt As Double
                Dim vptB As Double
                Dim LMaxLoc As Integer = L.Count - 1

                If IstartX < 0 And IendX >= 0 Then
                    vpt = Node_DistancePlan(o.NEND, L(0).NST)
                    vptB = Node_DistancePlan(o.NEND, L(LMaxLoc).NEND)


                    If vpt < vptB Then
                        If IendX = 0 Then
                            ' At the front, o keeps its end and gets its start set to o.x2 − o.L,
                            ' and the old first segment now begins where o ends.
                            L.Insert(0, o)
                            L(0).x1 = L(0).x2 - o.L
                            L(1).x1 = o.x2 'shift 1 up
                        Else
                            L.Insert(IendX, o)
                            L(IendX + 1).x1 = o.x2
                            ' Segments before the insertion point are removed, because o now
                            ' covers them.
                            For i = IendX - 1 To 0 Step -1 'remove all objects below
                                L.RemoveAt(i)

                            Next

                        End If
                    Else
                        'no checks needed, add at end
                        L(LMaxLoc).x2 = o.x2 - o.L
                        L.Add(o)
                    End If
                ElseIf IstartX >= 0 And IendX < 0 Then
                    vpt = Node_DistancePlan(o.NST, L(0).NST)
                    vptB = Node_DistancePlan(o.NST, L(LMaxLoc).NEND)


                    If vpt < vptB Then
                        If IstartX = 0 Then
                            L.Insert(0, o)
                            L(1).x1 = o.x1
                            o.x1 = o.x1 - o.L
                            o.x2 = L(1).x1
                        Else
                            o.x2 = o.x1 - o.L
                            SwapValues(o.x2, o.x1)
                            L.Insert(IendX, o)
                            L(IendX + 1).x1 = o.x2
                            For i = IendX - 1 To 0 Step -1 'remove all objects below
                                L.RemoveAt(i)

                            Next

                        End If
                    Else
                        'no checks needed, add at end
                        L(LMaxLoc).x2 = o.x1
                        o.x2 = o.x1 + o.L
                        L.Add(o)
                    End If
                Else
                    'do nothing
                End If

            End If
        End Sub

        ''' <summary>
        ''' Returns −1 below the first x1, and the last index above the last x2, with half-open
        ''' matching in between. An x in a gap, or exactly equal to the last x2, matches nothing and
        ''' falls through to the Integer default of 0.
        ''' </summary>
        Public Shared Function FindStartIndexAtX(ByRef L As List(Of RailTravelSegment), ByRef x As Double) As Integer

            If L.Count = 0 Then Return -1
            If x < L(0).x1 Then
                Return -1
            End If
            Dim imax As Integer = L.Count - 1
            If x > L(imax).x2 Then
                Return imax
            End If


            For i = 0 To imax

                If x >= L(i).x1 And x < L(i).x2 Then
                    Return i
                End If
            Next


        End Function
        'used for finding start and end position to make function Calculate travels times between intervals
        Public Shared Function FindFirstStationIndex(ByRef L As List(Of RailTravelSegment))
            If L.Count = 0 Then Return -1

            Dim my0 As Double
            For Each n In L
                my0 = Math.Max(my0, n.x2)
            Next

            Dim indxMin As Integer = -1
            For i = 0 To L.Count - 1
                If L(i).IsStation Then
                    If L(i).x2 < my0 Then
                        my0 = L(i).x2
                        indxMin = i
                    End If
                End If
            Next
            Return indxMin


        End Function
        ''' <summary>
        ''' Finds the station with the largest positive x2, or −1 if there is none; this is where
        ''' CalcRailineTravelResultsFromTravelSegs ends the run.
        ''' </summary>
        Public Shared Function FindLastStationIndex(ByRef L As List(Of RailTravelSegment))
            If L.Count = 0 Then Return -1

            Dim my0 As Double = 0

            Dim indxMin As Integer = -1
            For i = 0 To L.Count - 1
                If L(i).IsStation Then
                    If L(i).x2 > my0 Then
                        my0 = L(i).x2
                        indxMin = i
                    End If
                End If
            Next
            Return indxMin


        End Function
        ''' <summary>
        ''' Returns the largest x2, starting from 0, so a list whose ends are all negative gives 0.
        ''' </summary>
        Public Shared Function FindXmax(ByRef L As List(Of RailTravelSegment)) As Double
            If L.Count = 0 Then Return 0

            Dim OUT As Double = 0
            For Each n In L
                OUT = Math.Max(n.x2, OUT)
            Next
            Return OUT
        End Function
        ''' <summary>
        ''' Returns the first station after position i, or −1 when i is the last position or no
        ''' later station exists.
        ''' </summary>
        Public Shared Function FindNextStationIndex(ByRef L As List(Of RailTravelSegment), ByRef i As Integer)
            Dim im1 As Integer = -1  'new index is less than i or last iSeg return = – 1

            If i >= L.Count - 1 Then Return -1
            For n = i + 1 To L.Count - 1
                If L(n).IsStation Then
                    Return n
                End If

            Next

            Return im1
        End Function

        ''' <summary>
        ''' Wraps the segments in one element carrying ID, and gives each segment its 0-based
        ''' position as ID.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef L As List(Of RailTravelSegment), ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "RailwayTravelSegmentList")


            Dim n As Integer = -1
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            For Each s In L
                n += 1


                s.WriteToXML(w, n, "RailTravelSegment")
            Next


            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Replaces L with a new list built only from "RailTravelSegment" children.
        ''' </summary>
        Public Shared Sub ReadXMlList(ByRef L As List(Of RailTravelSegment), ByRef wn As Xml.XmlNodeList)
            L = New List(Of RailTravelSegment)
            For Each n As XmlNode In wn
                Select Case n.LocalName
                    Case "RailTravelSegment"
                        Dim ns As New RailTravelSegment
                        ns.ReadXML(n.ChildNodes)
                        L.Add(ns)

                End Select
            Next
        End Sub
        ''' <summary>
        ''' Scalar values are written by implicit conversion to String; nodes and the path list go
        ''' through the shared Node3D XML helpers.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "RailTravelSegment")


            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("x1", x1)
            w.WriteElementString("x2", x2)
            WriteNode3DToXML(w, NST, "NST", "NST")

            WriteNode3DToXML(w, NEND, "NEND", "NEND")


            WriteNode3DListToXML(w, PT, "PT", "PT")
            w.WriteElementString("L", L)
            w.WriteElementString("IsCurve", IsCurve)
            w.WriteElementString("r", r)

            w.WriteElementString("cant", cant)
            w.WriteElementString("vMax", vMax)


            w.WriteElementString("atcn", atcn)
            w.WriteElementString("jerk", jerk)
            w.WriteElementString("HasMaxEntranceSpeed", HasMaxEntranceSpeed)
            w.WriteElementString("ComesToStopAtEnd", ComesToStopAtEnd)
            w.WriteElementString("IsStation", IsStation)
            w.WriteEndElement()
        End Sub


        ''' <summary>
        ''' Booleans and numbers are read back from InnerText by implicit conversion, and missing
        ''' elements leave the field unchanged.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each n As XmlNode In wn
                Select Case n.LocalName
                    Case "x1"
                        x1 = n.InnerText
                    Case "x2"
                        x2 = n.InnerText
                    Case "NST"
                        ReadNode3DFromXML(n, NST)
                    Case "NEND"
                        ReadNode3DFromXML(n, NEND)
                    Case "PT"
                        ReadNode3DListFromXML(n, PT)


                    Case "L"
                        L = n.InnerText
                    Case "IsCurve"
                        IsCurve = n.InnerText
                    Case "r"
                        r = n.InnerText
                    Case "cant"
                        cant = n.InnerText

                    Case "vMax"
                        vMax = n.InnerText

                    Case "atcn"
                        atcn = n.InnerText
                    Case "jerk"
                        jerk = n.InnerText
                    Case "HasMaxEntranceSpeed"
                        HasMaxEntranceSpeed = n.InnerText
                    Case "ComesToStopAtEnd"
                        ComesToStopAtEnd = n.InnerText
                    Case "IsStation"
                        IsStation = n.InnerText
                End Select
            Next

        End Sub

    End Class
    ''' <summary>
    ''' Output of CalculateTrainTravelTimeFromProfile. POS holds the timed samples, TotalTravelTime
    ''' is running time plus layover, and AverageSpeed is distance over running time. Because speeds
    ''' are in length per second, times are in seconds.
    ''' </summary>
    Public Class RailLineTravelResult
        Public Name As String
        Public SubwayLineTag As String
        Public seg As New List(Of RailTravelSegment)
        Public POS As New List(Of TrainTravelInter)
        Public TotalTravelTime As Double = 0
        Public AverageSpeed As Double = 0

        ''' <summary>
        ''' Turns the per-second average into a per-minute one; 10 per second gives 600. The return
        ''' type is not declared, so it comes back as Object.
        ''' </summary>
        Public Function GetAverageSpeedPerMin()
            Return AverageSpeed * 60
        End Function

        ''' <summary>
        ''' ReadXML reads only the children, so the root element name chosen here does not affect
        ''' reading back.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "RailTravelSegment")


            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("SubwayLineTag", SubwayLineTag)
            w.WriteElementString("TotalTravelTime", TotalTravelTime)
            w.WriteElementString("AverageSpeed", AverageSpeed)
            If Not Me.seg Is Nothing Then
                RailTravelSegment.WriteXMLlist(Me.seg, w, "seg", "seg")

            End If
            If Not Me.POS Is Nothing Then
                TrainTravelInter.WriteXMLlist(Me.POS, w, "POS", "POS")

            End If
            w.WriteEndElement()
        End Sub


        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each n As XmlNode In wn
                Select Case n.LocalName
                    Case "Name"
                        Name = n.InnerText
                    Case "SubwayLineTag"
                        SubwayLineTag = n.InnerText
                    Case "TotalTravelTime"
                        TotalTravelTime = n.InnerText
                    Case "AverageSpeed"
                        AverageSpeed = n.InnerText
                    Case "seg"
                        ' The field is passed by reference, so ReadXMlList replaces the whole seg
                        ' list with the one read.
                        RailTravelSegment.ReadXMlList(Me.seg, n.ChildNodes)
                    Case "POS"
                        TrainTravelInter.ReadXMlList(Me.POS, n.ChildNodes)
                End Select
            Next


        End Sub
    End Class


End Module
End Namespace
