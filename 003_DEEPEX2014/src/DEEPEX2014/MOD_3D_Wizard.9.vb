' Lays out struts, embankment design sections and subway stations in a 3D excavation project, and
' generates 3D items from subway alignments. Strut offsets on a shared waler are swapped when two
' struts cross. Cross-sections are cut perpendicular to utility line segments at regular stations
' and appended to the project's design sections. Station shapes are placed in two steps: one call
' creates the station from clicked points, and the adjust calls reshape it. The generate routines
' then turn the stations and the tunnel alignment into excavations and tunnel networks before
' refreshing the project's levels and views.
Imports System.Math
Imports Elegant.Ui
Imports TopoMarkMapProjections.TopoMarkTransformations

Namespace DEEPEX2014

Partial Module MOD_3D_Wizard
Partial Class WizardDeepEX3D


    ''' <summary>
    ''' For each other strut that is supported on wales at both ends and shares its first or second
    ''' wale with strut iSTR, the two strut lines are intersected in plan. If they cross, their
    ''' offsets on the shared wale are swapped so that they no longer cross. The first offsets are
    ''' swapped when the first wales match; otherwise the second offsets are swapped. FromNodes is
    ''' computed once, so later comparisons still use iSTR's geometry from before any swap.
    ''' </summary>
    Public Shared Sub AdjustIntersectingStrutsAtSameWaler(ByRef iSTR As Integer, ByRef STR3 As List(Of Strut3DD), ByRef P3 As Project3D_Deep)
        Dim FromNodes As New List(Of NODE)
        FromNodes = STR3(iSTR).GetStartEndNodes(0, P3.NODES, P3.GeneralInfo, P3.WaleSegments, False, P3, False, False)
        For i = 0 To STR3.Count - 1
            If i <> iSTR Then
                If STR3(i).UseWaleN1 = True And STR3(i).UseWaleN2 = True Then
                    If STR3(i).WL1_Index = STR3(iSTR).WL1_Index Or STR3(i).WL2_Index = STR3(iSTR).WL2_Index Then
                        ' Any exception, such as a strut whose node list has fewer than two
                        ' entries, skips that strut and leaves both offsets unchanged.
                        Try
                            Dim ToNodes As New List(Of NODE)
                            ToNodes = STR3(i).GetStartEndNodes(0, P3.NODES, P3.GeneralInfo, P3.WaleSegments, False, P3, False, False)
                            Dim pfound As New NODE(False)
                            If Mod_Math.LineSegmentsIntesect(FromNodes(0), FromNodes(1), ToNodes(0), ToNodes(1), pfound) = True Then
                                If STR3(iSTR).WL1_Index = STR3(i).WL1_Index Then
                                    SwapValues(STR3(iSTR).OFFset1, STR3(i).OFFset1)
                                Else
                                    SwapValues(STR3(iSTR).OFFset2, STR3(i).OFFset2)
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End If
        Next
    End Sub
    Public Shared Sub GenerateSectionsThroughEmbankmentRegularIntevals(ByRef u As UtilityNetwork, ByRef Interval As Double, ByRef Width As Double, ByRef P3 As Project3D_Deep, Optional ByRef segIndx As Integer = -1, Optional OptSetCustomWater As Boolean = False, Optional ELwaterLeft As Double = 0, Optional ELwaterRight As Double = 0, Optional OptCondensedModel As Boolean = False)
        ' A segIndx of -1 processes every segment of the network; any other value must be a valid
        ' index into u.Items.
        If segIndx = -1 Then
            For Each uitem As ItemLineSegment In u.Items
                GenerateSectionsThroughEmbankmentItemSegment(uitem, Interval, Width, P3, u.NAME, OptSetCustomWater, ELwaterLeft, ELwaterRight, OptCondensedModel)
            Next
        Else
            GenerateSectionsThroughEmbankmentItemSegment(u.Items(segIndx), Interval, Width, P3, u.NAME, OptSetCustomWater, ELwaterLeft, ELwaterRight, OptCondensedModel)
        End If
    End Sub

    Public Shared Sub GenerateSectionsThroughEmbankmentItemSegment(ByRef o As ItemLineSegment, ByRef Interval As Double, ByRef Width As Double, ByRef P3 As Project3D_Deep, ByRef BaseName As String, Optional OptSetCustomWater As Boolean = False, Optional ELwaterLeft As Double = 0, Optional ELwaterRight As Double = 0, Optional OptCondensedModel As Boolean = False)
        ' Stations start at half an interval and step by Interval up to the plan length, so
        ' sections fall mid-way between interval marks. For example, Interval 10 on a 30 m segment
        ' gives stations 5, 15 and 25.
        Dim tempStartStation As Double = Interval / 2
        Dim slen As Double = o.GetPlanLength()
        For sta As Double = tempStartStation To slen Step Interval
            Dim j As Integer = -1
            ' j receives the index of the sub-segment that contains the station; a station that
            ' cannot be located returns Nothing and is skipped.
            Dim p As sNodeCl = o.GetNodeAtStation(sta, j)
            If p IsNot Nothing Then
                ' The direction of sub-segment j is rotated by 90 degrees so the section line runs
                ' across the segment rather than along it.
                Dim prAng2 As Double = FindAnglefromX(o.Items(j).N1, o.Items(j + 1).N1)
                prAng2 += PI / 2
                Dim P2 As NODE
                ' P2 and P3n lie Width either side of the station point, so the section is 2·Width
                ' long. For a segment along X at (100,50) with Width 20, P2 is (100,70) and P3n is
                ' (100,30).
                P2.X = p.x + Width * Math.Cos(prAng2)
                P2.Y = p.y + Width * Math.Sin(prAng2)
                Dim P3n As NODE
                P3n.X = p.x - Width * Math.Cos(prAng2)
                P3n.Y = p.y - Width * Math.Sin(prAng2)

                Dim DS As New DesignSection()

                ' No section is added when the generator returns Nothing.
                DS = DesignSection.GenerateFrom3DPlanAndSectionWithEmbankmentIntersection(P3, P2, P3n, True, OptSetCustomWater, ELwaterLeft, ELwaterRight, OptCondensedModel)
                If DS IsNot Nothing Then

                    ' The design section array grows by one slot, and the generated section is
                    ' copied into that new last slot.
                    Dim Ind As Integer = P3.DesignSections.GetUpperBound(0)

                    Ind += 1

                    ReDim Preserve P3.DesignSections(Ind)

                    ' The name records the station rounded to one decimal, e.g. "ST.5- Embankment
                    ' " followed by the network name.
                    DS.Name = "ST." & Math.Round(sta, 1) & "- Embankment " & BaseName

                    DS.Copy_DesignSection(P3.DesignSections(Ind), True, True, True, True, True, True, True, True, True, True, False, True, True, Project3D)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' The returned index is used as TYPE by HandleSubwayStationAdding: 0 is rectangular, 1 is
    ''' circular and 2 is a user-drawn template.
    ''' </summary>
    Public Shared Function AskStationWizardAtSubwayLine(ByRef u As SubwayAlignment) As Integer
        Dim Slist As New List(Of String)
        Slist.Add("Add a rectangular subway station.")
        Slist.Add("Add a circular shaft.")
        Slist.Add("Draw your own subway station")
        Dim FRM As New FRM_SelectFromList(Slist, 0, "")
        Return FRM.val
    End Function


    ''' <summary>
    ''' Creates a station from the first click (x1,y1) and the second click (x2,y2) and appends it
    ''' to u.Stations. Each station is named from the current count, so a fourth station is called
    ''' "Station 4". Its StationLengthPosition is the chainage of its reference point along the
    ''' alignment.
    ''' </summary>
    Public Shared Sub HandleSubwayStationAdding(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef u As SubwayAlignment, ByRef TYPE As Integer, ByRef o As StationTemplate, ByRef tempWidth As Double)
        'ADDING NEW Subway Station RECTANGLE
        Select Case TYPE
            Case 0
                Dim vPATH As List(Of Node3D) = u.GenereratePathPointList()
                Dim InitialSegmentIndex As Integer = -1
                ' Both clicks are projected onto the alignment path, so the rectangle lies along
                ' the alignment. Its length is the plan distance between the two projections, and
                ' its angle runs from start to end.
                Dim Nstart As Node3D = ProjectionPointAtPath(vPATH, x1, y1, InitialSegmentIndex)
                Dim Nend As Node3D = ProjectionPointAtPath(vPATH, x2, y2, InitialSegmentIndex)
                If Nstart Is Nothing OrElse Nend Is Nothing Then Exit Select
                Dim L As Double = Node_DistancePlan(Nstart, Nend)
                Dim tempStation As New StationTemplate
                tempStation.Length = L
                tempStation.width = tempWidth
                tempStation.PointOfRef = Nstart.Clone
                tempStation.GENERAL_SHAPE_TYPE = TYPE
                Dim tempAngle As Double = FindAnglefromX(Nstart, Nend)
                tempStation.AngleFromX = tempAngle
                tempStation.addRectangle(L, tempWidth)
                tempStation.Name = "Station " & u.Stations.Count + 1
                Dim StationPositionInRespectToL0 As Double = u.GetNodeStationAtProjection(tempStation.PointOfRef)
                tempStation.StationLengthPosition = StationPositionInRespectToL0
                u.Stations.Add(tempStation)
            Case 1

                Dim vPATH As List(Of Node3D) = u.GenereratePathPointList()
                Dim InitialSegmentIndex As Integer = -1
                ' Only the centre is projected onto the alignment. The second click is used as
                ' given, and its plan distance from the centre becomes the radius, width and
                ' length.
                Dim Nstart As Node3D = ProjectionPointAtPath(vPATH, x1, y1, InitialSegmentIndex)
                Dim Nend As New Node3D With {
                    .X = x2,
                    .Y = y2
                }
                Dim L As Double = Node_DistancePlan(Nstart, Nend)
                Dim tempStation As New StationTemplate
                tempStation.Length = L
                tempStation.width = L
                tempStation.Radius = L
                tempStation.PointOfRef = Nstart.Clone
                tempStation.GENERAL_SHAPE_TYPE = TYPE
                Dim tempAngle As Double = 0
                tempStation.AngleFromX = tempAngle
                tempStation.AddCircle(L)
                tempStation.Name = "Station " & u.Stations.Count + 1
                Dim StationPositionInRespectToL0 As Double = u.GetNodeStationAtProjection(tempStation.PointOfRef)
                tempStation.StationLengthPosition = StationPositionInRespectToL0
                u.Stations.Add(tempStation)


            Case 2
                ' A clone of the supplied template keeps its own shape; only its reference point
                ' is moved to the projection of the first click.
                If o IsNot Nothing Then
                    Dim tempStation As New StationTemplate
                    tempStation = o.Clone
                    Dim vPATH As List(Of Node3D) = u.GenereratePathPointList()
                    Dim InitialSegmentIndex As Integer = -1
                    Dim Nstart As Node3D = ProjectionPointAtPath(vPATH, x1, y1, InitialSegmentIndex)
                    tempStation.PointOfRef = Nstart.Clone
                    Dim StationPositionInRespectToL0 As Double = u.GetNodeStationAtProjection(tempStation.PointOfRef)
                    tempStation.StationLengthPosition = StationPositionInRespectToL0
                    tempStation.GENERAL_SHAPE_TYPE = TYPE
                    tempStation.Name = "Station " & u.Stations.Count + 1
                    u.Stations.Add(tempStation)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Reshapes a rectangular station while the second point is being dragged. The point is snapped
    ''' to the alignment when the projection succeeds; otherwise the raw cursor position is used.
    ''' The rectangle is rebuilt from the station's reference point towards that point, using the
    ''' new length and angle.
    ''' </summary>
    Public Shared Sub AdjustSubwayStationRect(ByRef x2 As Double, ByRef y2 As Double, ByRef u As SubwayAlignment, ByRef TYPE As Integer, ByRef o As StationTemplate, ByRef tempWidth As Double)
        Dim vPATH As List(Of Node3D) = u.GenereratePathPointList()
        Dim InitialSegmentIndex As Integer
        Dim Nstart As Node3D = ProjectionPointAtPath(vPATH, x2, y2, InitialSegmentIndex)
        Dim Nend As New Node3D With {
            .X = x2,
            .Y = y2
        }
        If Nstart IsNot Nothing Then
            Nend = Nstart.Clone
        End If
        Dim L As Double = Node_DistancePlan(o.PointOfRef, Nend)
        Dim tempAngle As Double = FindAnglefromX(o.PointOfRef, Nend)
        o.Points.Clear()
        o.AngleFromX = tempAngle
        o.addRectangle(L, tempWidth)
    End Sub

    ''' <summary>
    ''' Rebuilds a circular station whose radius is the plan distance from its reference point to
    ''' the cursor. The cursor is not snapped, and the angle is reset to 0.
    ''' </summary>
    Public Shared Sub AdjustSubwayStationCircular(ByRef x2 As Double, ByRef y2 As Double, ByRef u As SubwayAlignment, ByRef TYPE As Integer, ByRef o As StationTemplate)
        Dim Nend As New Node3D With {
            .X = x2,
            .Y = y2
        }
        Dim L As Double = Node_DistancePlan(o.PointOfRef, Nend)
        o.Points.Clear()
        o.AngleFromX = 0
        o.Points.Clear()
        o.AddCircle(L)
    End Sub

    ''' <summary>
    ''' For rectangular and circular stations, the reference point moves to the click's projection
    ''' on the alignment and stays unchanged if the projection fails. Template stations are left
    ''' untouched.
    ''' </summary>
    Public Shared Sub HandleSubwayStationSetPointOfReference(ByRef x1 As Double, ByRef y1 As Double, ByRef u As SubwayAlignment, ByRef TYPE As Integer, ByRef o As StationTemplate, ByRef tempWidth As Double)
        Select Case TYPE
            Case 0, 1
                Dim vPATH As List(Of Node3D) = u.GenereratePathPointList()
                Dim InitialSegmentIndex As Integer = -1
                Dim Nstart As Node3D = ProjectionPointAtPath(vPATH, x1, y1, InitialSegmentIndex)

                If Nstart IsNot Nothing Then
                    o.PointOfRef = Nstart.Clone
                End If

            Case 2

        End Select
    End Sub

    Public Shared Sub Generate3DItemsFromSubwayLine(ByRef u As SubwayAlignment, ByRef P3 As Project3D_Deep, OptAddStationStruct As Boolean, Optional SkipProject3DInitialization As Boolean = False)

        ' Stations are generated before any project initialization, so InitializeFromProject and
        ' the wall and support updates see the new items.
        Generate3DStationsFromSubwayStations(u, P3, OptAddStationStruct)

        If SkipProject3DInitialization = False Then
            P3.InitializeFromProject()
            P3.UpdateWallPerimetersInModel()
            P3.UpdateSupportsInModel(False)
        End If

        P3.RESET_3D_LEVELS()
        P3.ResetStrutAnchorWalerDrawNodes()
        P3.RegenLowestStageLevels()
        P3.RegenViewLimitsNow = True
        ' Points the design section tab selection at the last section in the array.
        UpdateSelectLastDesignSectionTab = P3.DesignSections.GetUpperBound(0)

    End Sub


    Public Shared Sub Generate3DStationsFromSubwayStations(ByRef u As SubwayAlignment, ByRef P3 As Project3D_Deep, OptAddStationStruct As Boolean)
        ' myno starts at 0 and is passed by reference to every station and tunnel generator call,
        ' so any numbering they advance carries from one call to the next.
        Dim myno As Integer = 0
        For Each s As StationTemplate In u.Stations
            Generate3DStationTemplateAndLine(u, s, myno, P3, OptAddStationStruct)
        Next


        'also do the tunnel alignment
        Try
            ' The tunnel network is only regenerated and added to the project when it has items.
            ' Tunnel-type stations are appended to it first, so regeneration includes them.
            Dim tempNetwork As UtilityNetwork = GenerateTunnelItemLinesFromSubwayLine(u, 0, myno, P3)
            If tempNetwork.Items.Count > 0 Then

                'Now check if any Tunnel is of Type = 1 (Station)
                'and add the station wall info
                Dim vStations As List(Of ItemLineSegment) = Generate3DStationsAndLineTunnelTypeStations(u, myno, P3, True)
                If vStations IsNot Nothing Then
                    If vStations.Count > 0 Then
                        tempNetwork.Items.AddRange(vStations)
                    End If
                End If

                UtilityNetwork.Regenerate(P3.GeneralInfo, P3.Linings, P3.TunnelSections, tempNetwork)
                ' Geotechnical sections along the tunnel are generated only when the alignment has
                ' a non-empty GeoSectionTag.
                If u.GeoSectionTag <> "" Then
                    GenerateGeotechSectionsAlongTunnel(tempNetwork, P3, "Tunnel " & tempNetwork.NAME)
                End If
                P3.UtilityNetworks.Add(tempNetwork)

            End If

        Catch ex As Exception
            ' Any failure during tunnel generation is reported in a message box, and the network
            ' is not added.
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": Error tunnel generation")
        End Try

    End Sub


    ''' <summary>
    ''' Builds a single station rather than every station on the alignment, and optionally
    ''' reinitializes the whole project afterwards.
    ''' </summary>
    Public Shared Sub Generate3DStationSOE(ByRef u As SubwayAlignment, ByRef o As StationTemplate, ByRef MyN0 As Integer, ByRef P3 As Project3D_Deep, OptAddStationStruct As Boolean, Optional SkipProject3DInitialization As Boolean = False)

        Generate3DStationTemplateAndLine(u, o, MyN0, P3, OptAddStationStruct)

        If SkipProject3DInitialization = False Then
            ' Drainage is switched off unless the first 3D surface has topographic points.
            Dim OptNODRAIEAGE As Boolean = True
            If Project3D.Surfaces3D(0).TopoPoints IsNot Nothing Then
                If Project3D.Surfaces3D(0).TopoPoints.Points.Count > 0 Then
                    OptNODRAIEAGE = False
                End If
            End If
            P3.InitializeFromProject()
            P3.UpdateAllInModel(OptNODRAIEAGE)
        End If

        P3.RESET_3D_LEVELS()
        UpdateSelectLastDesignSectionTab = P3.DesignSections.GetUpperBound(0)

    End Sub


    Public Shared Sub Generate3DStationTemplateAndLine(ByRef u As SubwayAlignment, ByRef o As StationTemplate, ByRef MyN0 As Integer, ByRef P3 As Project3D_Deep, OptAddStationStruct As Boolean)

        ' Only construction type 0 produces an excavation here; types 1 and 2 add nothing through
        ' this path.
        Select Case o.CONSTRUCTION_TYPE
            Case 0
                Generate3DExcavationFromStationTemplate(u, o, MyN0, P3, OptAddStationStruct, -1)
            Case 1
                'is underground
            Case 2
                'is elevated
        End Select
    End Sub


    ''' <summary>
    ''' Collects one tunnel item for each station that yields one; stations that return Nothing are
    ''' left out, so the list may be empty.
    ''' </summary>
    Public Shared Function Generate3DStationsAndLineTunnelTypeStations(ByRef u As SubwayAlignment, ByRef MyN0 As Integer, ByRef P3 As Project3D_Deep, OptAddStationStruct As Boolean) As List(Of ItemLineSegment)
        Dim AllStats As New List(Of ItemLineSegment)
        For Each s As StationTemplate In u.Stations
            Dim tempstat As ItemLineSegment = Generate3DStationTemplateAndLineTunnelTypeStationsBase(u, s, MyN0, P3, True)
            If tempstat IsNot Nothing Then AllStats.Add(tempstat)
        Next
        Return AllStats

    End Function

    Public Shared Function Generate3DStationTemplateAndLineTunnelTypeStationsBase(ByRef u As SubwayAlignment, ByRef o As StationTemplate, ByRef MyN0 As Integer, ByRef P3 As Project3D_Deep, OptAddStationStruct As Boolean) As ItemLineSegment
        ' A type 1 station becomes a tunnel item using the tunnel section that matches its tag.
        ' Nothing is returned when no section matches, and for type 2 or any other construction
        ' type.
        Select Case o.CONSTRUCTION_TYPE
            Case 1 'TUNNEL
                Dim TunnelType As TunnelSection = TunnelSection.ReturnBasedOnTag(o.TUNNEL_SECTION_TAG, P3.TunnelSections)
                If TunnelType Is Nothing Then Return Nothing
                Return GenerateTunnelItemFromRectSubwayStation(u, o, 0, P3, TunnelType)
            Case 2   'ELEVATED
        End Select
        Return Nothing
    End Function
    End Class

End Module

End Namespace
