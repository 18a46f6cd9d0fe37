' Holds the settings for a subway station position search, saves and loads them as XML, scores a
' subway alignment, and hit-tests station candidates at a screen point. SubwayPositionOptimization
' keeps weights, station size, distance limits and three lists of StationPositionCandidate. Saving
' runs SaveXMLFile → WriteToXML → StationPositionCandidate.WriteXMLlist → WriteToXML per
' candidate, and loading mirrors that chain through ReadXML and ReadXMLlist.
' SubwayOptimizeCalculator.ReturnWeightedCost turns an alignment into one score chosen by
' OptimizationType, and it writes into the shared Project3D_Deep while doing so.
' ReturnDetectedStationIndex walks StationOptions and updates each template's IsSelected flag from
' a mouse position.
Imports System.Xml
Imports System.Text
Imports DEEPEX2014.MOD_RC_Slab

Namespace DEEPEX2014
Public Module MOD_SubwayAlignmentOptimization
    ''' <summary>
    ''' Settings for one station position search, plus the candidate lists it produced or loaded;
    ''' SearchZone is written after the lists and read back with them.
    ''' </summary>
    Public Class SubwayPositionOptimization

        Public TAG_SUBWAY_ALIGNMENT As String

        'What is the type – used for optimization
        Public OptimizationType As Integer
        ''' <summary>
        ''' OptimizationType picks the branch in ReturnWeightedCost; a value other than these three
        ''' leaves the score at 0.
        ''' </summary>
        Public Const TYPE_COST_CONSTRUCTION As Integer = 0
        Public Const TYPE_SERVICE_LEVEL As Integer = 1
        Public Const TYPE_WEIGHTED_TARGET_SCORE As Integer = 2

        ''' <summary>
        ''' The four weights are read only by the weighted-target branch of ReturnWeightedCost,
        ''' where each multiplies its own cost or benefit term.
        ''' </summary>
        Public Factor_Construction_Cost As Double = 1.0#
        Public Factor_Service_Level_Improvement As Double = 1.0#
        Public Factor_LongTermOperational As Double = 1.0#
        Public Factor_DamageCost As Double = 0.0#

        ''' <summary>
        ''' Shared by every instance and not written to XML, so it keeps its value across loads.
        ''' </summary>
        Public Shared ShowStations As Boolean = False

        ''' <summary>
        ''' Filled from the XML lists of the same name; these three lists decide whether
        ''' SaveXMLfileIfNeeded writes anything.
        ''' </summary>
        Public StartStations As New List(Of StationPositionCandidate)
        Public StationOptions As New List(Of StationPositionCandidate)
        Public EndStations As New List(Of StationPositionCandidate)

        'The where (center of the search)
        Public SearchZone As New MOD_ProjectAreas.ProjectArea

        'Searching boundaries
        Public MinDistanceBetweenStations As Double
        Public MaxDistanceBetweenStations As Double

        ''' <summary>
        ''' Metric defaults, matching the non-feet branch of SetDefault.
        ''' </summary>
        Public StationLength As Double = 65.0#
        Public StationWidth As Double = 21.0#

        Public LimitConstructionCost As Boolean 'YES/NO
        Public MaxConstructionCost As Double 'Max construction cost

        ''' <summary>
        ''' Copies the scalar settings only; the candidate lists and SearchZone start as new empty
        ''' objects in the copy. TAG_SUBWAY_ALIGNMENT must be set, since its Clone is called.
        ''' </summary>
        Public Function Clone() As SubwayPositionOptimization
            Dim oReturn As New SubwayPositionOptimization
            oReturn.TAG_SUBWAY_ALIGNMENT = Me.TAG_SUBWAY_ALIGNMENT.Clone
            oReturn.OptimizationType = Me.OptimizationType
            oReturn.Factor_Construction_Cost = Me.Factor_Construction_Cost
            oReturn.Factor_Service_Level_Improvement = Me.Factor_Service_Level_Improvement
            oReturn.Factor_LongTermOperational = Me.Factor_LongTermOperational
            oReturn.Factor_DamageCost = Me.Factor_DamageCost

            oReturn.MinDistanceBetweenStations = Me.MinDistanceBetweenStations
            oReturn.MaxDistanceBetweenStations = Me.MaxDistanceBetweenStations

            oReturn.StationLength = Me.StationLength
            oReturn.StationWidth = Me.StationWidth
            oReturn.LimitConstructionCost = Me.LimitConstructionCost
            oReturn.MaxConstructionCost = Me.MaxConstructionCost
            Return oReturn
        End Function
        ''' <summary>
        ''' Writes the file only when at least one candidate list has entries, so a state holding
        ''' only settings never replaces an existing file.
        ''' </summary>
        Public Sub SaveXMLfileIfNeeded(ByVal MyFile1 As String)
            Dim MySave As Boolean = False
            If StartStations.Count > 0 Then
                MySave = True
            End If
            If EndStations.Count > 0 Then
                MySave = True
            End If
            If StationOptions.Count > 0 Then
                MySave = True
            End If

            If MySave Then
                SaveXMLFile(MyFile1)
            End If
        End Sub
        Public Sub SaveXMLFile(ByVal myFile1 As String)
            ' Any failure to delete, such as a missing file, is ignored; the writer below then
            ' creates or overwrites the file.
            Try
                My.Computer.FileSystem.DeleteFile(myFile1)
            Catch ex As Exception

            End Try
            Dim w As New XmlTextWriter(myFile1, Encoding.UTF8)
            ' True marks the XML declaration as standalone.
            w.WriteStartDocument(True)
            ' The full form is written, lists included, under the root
            ' "StationPositionOptimization" with ID "Data".
            WriteToXML(w, "Data", False)
            w.WriteEndDocument()
            w.Close()
        End Sub
        ''' <summary>
        ''' The path gets the ".DEEPSUB" extension, and only the candidate lists are loaded, and
        ''' only if that file exists; the other settings keep their values.
        ''' </summary>
        Public Sub GetFromXMLBaseFileIfitExists(ByRef BaseFileName As String)
            Dim myXMLFile As String = BaseFileName + ".DEEPSUB"
            If (My.Computer.FileSystem.FileExists(myXMLFile)) = True Then
                GetFromXMLfileOnlyStations(myXMLFile)
            End If
        End Sub
        ''' <summary>
        ''' Clears ModMain.IsCalculated before loading. Returns True if at least one
        ''' "StationPositionOptimization" root was found and read; otherwise it returns False and
        ''' leaves the object as it was.
        ''' </summary>
        Public Function GetFromXMLfile(ByRef FileToOpen As String) As Boolean
            ModMain.IsCalculated = False
            Dim CheckLoad As Boolean
            Dim lstNodes As XmlNodeList = MOD_XML.ReturnXmlNodeList(FileToOpen, "/StationPositionOptimization")
            For Each xn As XmlNode In lstNodes
                Select Case xn.LocalName
                    Case "StationPositionOptimization"
                        ReadXML(xn.ChildNodes)
                        CheckLoad = True
                End Select
            Next
            Return CheckLoad
        End Function
        ''' <summary>
        ''' Same lookup as GetFromXMLfile, but only the candidate lists are read, and they are
        ''' appended to rather than replaced.
        ''' </summary>
        Public Function GetFromXMLfileOnlyStations(ByRef FileToOpen As String) As Boolean
            ModMain.IsCalculated = False
            Dim CheckLoad As Boolean
            Dim lstNodes As XmlNodeList = MOD_XML.ReturnXmlNodeList(FileToOpen, "/StationPositionOptimization")
            For Each xn As XmlNode In lstNodes
                Select Case xn.LocalName
                    Case "StationPositionOptimization"
                        ReadXMLonlyStations(xn.ChildNodes)
                        CheckLoad = True
                End Select
            Next
            Return CheckLoad
        End Function
        ''' <summary>
        ''' With WriteOnlyBasic True the three candidate lists are skipped, but SearchZone is still
        ''' written, always as the last child. Numbers and Booleans become text through implicit
        ''' conversion with the current culture, and ReadXML parses them back the same way.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, ByVal WriteOnlyBasic As Boolean, Optional GENNAME As String = "StationPositionOptimization")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("TAG_SUBWAY_ALIGNMENT", Me.TAG_SUBWAY_ALIGNMENT)
            w.WriteElementString("OptimizationType", Me.OptimizationType)

            w.WriteElementString("Factor_Construction_Cost", Me.Factor_Construction_Cost)
            w.WriteElementString("Factor_Service_Level_Improvement", Me.Factor_Service_Level_Improvement)
            w.WriteElementString("Factor_LongTermOperational", Me.Factor_LongTermOperational)
            w.WriteElementString("Factor_DamageCost", Me.Factor_DamageCost)


            w.WriteElementString("MinDistanceBetweenStations", Me.MinDistanceBetweenStations)
            w.WriteElementString("MaxDistanceBetweenStations", Me.MaxDistanceBetweenStations)
            w.WriteElementString("StationLength", Me.StationLength)
            w.WriteElementString("StationWidth", Me.StationWidth)
            w.WriteElementString("LimitConstructionCost", Me.LimitConstructionCost)
            w.WriteElementString("MaxConstructionCost", Me.MaxConstructionCost)

            If WriteOnlyBasic = False Then
                StationPositionCandidate.WriteXMLlist(w, StartStations, "Start", "StartStations")
                StationPositionCandidate.WriteXMLlist(w, EndStations, "End", "EndStations")

                StationPositionCandidate.WriteXMLlist(w, StationOptions, "Stations", "StationOptions")

            End If
            Me.SearchZone.WriteToXML(w, "SearchZone", "Data")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' The lists are cleared first, so a load replaces the candidates instead of adding to
        ''' them. Elements may come in any order, and unknown ones are ignored. Scalar settings with
        ''' no element keep their current values.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            StationOptions.Clear()
            StartStations.Clear()
            EndStations.Clear()
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "TAG_SUBWAY_ALIGNMENT"
                        Me.TAG_SUBWAY_ALIGNMENT = xn.InnerText
                    Case "OptimizationType"
                        ' Implicit conversion from text; non-numeric content throws, and the loop
                        ' stops with earlier fields already assigned.
                        Me.OptimizationType = xn.InnerText
                    Case "Factor_Construction_Cost"
                        Me.Factor_Construction_Cost = xn.InnerText

                    Case "Factor_Service_Level_Improvement"
                        Me.Factor_Service_Level_Improvement = xn.InnerText

                    Case "Factor_LongTermOperational"
                        Me.Factor_LongTermOperational = xn.InnerText

                    Case "Factor_DamageCost"
                        Me.Factor_DamageCost = xn.InnerText

                    Case "StartStations"
                        StationPositionCandidate.ReadXMLlist(xn.ChildNodes, StartStations)
                    Case "EndStations"
                        StationPositionCandidate.ReadXMLlist(xn.ChildNodes, EndStations)
                    Case "StationOptions"
                        StationPositionCandidate.ReadXMLlist(xn.ChildNodes, StationOptions)
                    Case "SearchZone"
                        Me.SearchZone.ReadXML(xn.ChildNodes)

                    Case "MinDistanceBetweenStations"
                        Me.MinDistanceBetweenStations = xn.InnerText
                    Case "MaxDistanceBetweenStations"
                        Me.MaxDistanceBetweenStations = xn.InnerText

                    Case "StationLength"
                        Me.StationLength = xn.InnerText
                    Case "StationWidth"
                        Me.StationWidth = xn.InnerText
                    Case "LimitConstructionCost"
                        ' Needs text that Boolean conversion accepts, such as the "True"/"False"
                        ' written by WriteToXML.
                        Me.LimitConstructionCost = CType(xn.InnerText, Boolean)
                    Case "MaxConstructionCost"
                        Me.MaxConstructionCost = xn.InnerText

                End Select
            Next
        End Sub
        ''' <summary>
        ''' Unlike ReadXML, nothing is cleared here, so reading the same file twice leaves each
        ''' candidate in its list twice.
        ''' </summary>
        Public Sub ReadXMLonlyStations(ByRef wn As XmlNodeList)
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "StartStations"
                        StationPositionCandidate.ReadXMLlist(xn.ChildNodes, StartStations)
                    Case "EndStations"
                        StationPositionCandidate.ReadXMLlist(xn.ChildNodes, EndStations)
                    Case "StationOptions"
                        StationPositionCandidate.ReadXMLlist(xn.ChildNodes, StationOptions)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' MyU = 1 selects feet (220 x 70); any other value selects the metric 65 x 21.
        ''' </summary>
        Public Sub SetDefault(ByRef MyU As Integer)
            If MyU = 1 Then 'Ft
                StationLength = 220.0#
                StationWidth = 70.0#
            Else
                StationLength = 65.0#
                StationWidth = 21.0#
            End If
        End Sub

     
    End Class
    ''' <summary>
    ''' One candidate layout: a list of station templates in ST, entry and exit points, and the
    ''' integer lists kept in RoadRef. Its XML is read and written in the same four blocks.
    ''' </summary>
    Public Class StationPositionCandidate
        Public ST As List(Of MOD_SubwayAlignment.StationTemplate)

        Public PT_IN As List(Of Node3D)
        Public PT_OUT As List(Of Node3D)

        Public RoadRef As List(Of List(Of Integer)) 'Used for information

        Public Sub New()
            ST = New List(Of MOD_SubwayAlignment.StationTemplate)

            PT_IN = New List(Of Node3D)
            PT_OUT = New List(Of Node3D)
            RoadRef = New List(Of List(Of Integer))
        End Sub
      
        ''' <summary>
        ''' Children are written in the order PT_IN, PT_OUT, Stations, StationRoadRefList; ReadXML
        ''' matches them by name, so that order is not required on reading.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional GENNAME As String = "StationPositionCandidate")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            MOD_XML.WriteNode3DListToXML(w, Me.PT_IN, "PT_IN", "PT_IN")
            MOD_XML.WriteNode3DListToXML(w, Me.PT_OUT, "PT_OUT", "PT_OUT")
            MOD_SubwayAlignment.StationTemplate.WriteXMLlist(w, Me.ST, "Stations")
            MOD_SubwayAlignment.StationTemplate.WriteXmlRoadref(w, Me.RoadRef, "StationRoadRefList")


            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Adds to the existing lists; ReadXMLlist always calls it on a newly built candidate, so
        ''' there they start empty.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "PT_IN"
                        MOD_XML.ReadNode3DListFromXML(xn, Me.PT_IN)
                    Case "PT_OUT"
                        MOD_XML.ReadNode3DListFromXML(xn, Me.PT_OUT)
                    Case "Stations"
                        MOD_SubwayAlignment.StationTemplate.ReadXMLlist(xn.ChildNodes, Me.ST)
                    Case "StationRoadRefList"
                        MOD_SubwayAlignment.StationTemplate.ReadXMLlistRoadRef(xn.ChildNodes, Me.RoadRef)

                End Select
            Next
        End Sub

        ''' <summary>
        ''' Each candidate's ID is its zero-based position, converted from the Integer counter to
        ''' text; three candidates get "0", "1" and "2". ReadXMLlist ignores these IDs and keeps
        ''' document order.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of StationPositionCandidate), ByRef ID As String, Optional ByRef GENNAME As String = "StationPositionCandidateList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim x As Integer = -1
            For Each zz As MOD_SubwayAlignmentOptimization.StationPositionCandidate In L
                x += 1
                zz.WriteToXML(w, x, "StationPositionCandidate")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Only children named "StationPositionCandidate" become entries. Each one is appended to
        ''' L, so the caller decides whether L is cleared first.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of StationPositionCandidate))
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "StationPositionCandidate"
                        Dim zz As New MOD_SubwayAlignmentOptimization.StationPositionCandidate
                        zz.ReadXML(xn.ChildNodes)
                        L.Add(zz)
                End Select
            Next
        End Sub

    End Class
    ''' <summary>
    ''' Shared routines that score an alignment against the project and select station candidates at
    ''' a screen point.
    ''' </summary>
    Public Class SubwayOptimizeCalculator

        ''' <summary>
        ''' Looks the alignment up by tag in P3.SubwayLines and returns at once if there is none. It
        ''' then takes the baseline score with the project's SubwayOptimizer settings, keeps two
        ''' Clone(True) copies of the alignment and sets a step size of 0.03.
        ''' </summary>
        Public Shared Sub OptimizeTunnelAlignment(ByRef P3 As Project3D_Deep, ByRef TAG_SUBWAY_ALIGNMENT As String)
            Dim U As MOD_SubwayAlignment.SubwayAlignment = MOD_SubwayAlignment.SubwayAlignment.ReturnFromTag(P3.SubwayLines, TAG_SUBWAY_ALIGNMENT)
            If U Is Nothing Then Exit Sub
            Dim OO As MOD_SubwayAlignmentOptimization.SubwayPositionOptimization = P3.SubwayOptimizer

            Dim MyF0 = ReturnWeightedCost(OO, U, P3)

            Dim U0 As MOD_SubwayAlignment.SubwayAlignment = U.Clone(True)
            Dim OriginalU As MOD_SubwayAlignment.SubwayAlignment = U.Clone(True)
            Dim MyDelta As Double = (0.03)

        End Sub

        ''' <summary>
        ''' Higher means better: costs enter with a minus sign and benefits with a plus. Calling it
        ''' changes P3, because it may set TunnelCostOptions.AnalysisType and the routing run
        ''' refreshes P3.TransportServiceLevels.
        ''' </summary>
        Public Shared Function ReturnWeightedCost(ByRef o As SubwayPositionOptimization, ByRef u As MOD_SubwayAlignment.SubwayAlignment, ByRef P3 As Project3D_Deep, Optional ByVal OptRegenMapRoutes As Boolean = True, Optional ByVal OptRegenStationTransportPoints As Boolean = True) As Double

            Dim TotalScore As Double = 0.0#

            Select Case o.OptimizationType

                Case (SubwayPositionOptimization.TYPE_COST_CONSTRUCTION)
                    ' An AnalysisType of 0 is raised to 1 before costing, and the change stays on
                    ' P3 after the call.
                    If P3.TunnelCostOptions.AnalysisType = 0 Then
                        P3.TunnelCostOptions.AnalysisType = 1
                    End If
                    Dim al As Double = MOD_Tunnel3DCostCalculator.Tunnel3DCostCalculator.CostTunnelSubwayAlignmentLine(u, P3)
                    ' Negating the cost keeps "higher is better"; a cost of 1,000,000 scores
                    ' -1,000,000, so the cheaper alignment wins.
                    ReturnWeightedCost = -al

                Case (SubwayPositionOptimization.TYPE_SERVICE_LEVEL)

                    Dim RoutesCalculator As New MOD_RoutingCalculator.RoutingCalculator
                    RoutesCalculator.UseLimitingDistance = P3.LimitDistanceForSourcePoints
                    RoutesCalculator.LimitingDistance = P3.LimitDistanceSourcePoints
                    RoutesCalculator.CalculationMode = 1


                    ' Transport station points are built from the project only when none exist
                    ' yet, so later calls reuse them.
                    If P3.TransportStationPoints.Count = 0 Then
                        RoutesCalculator.GenerateTransportStationPointsFromProject3D(P3)
                    End If

                    ' Recomputes the station points for alignment u, so the benefit reflects this
                    ' alignment's stations; map routes are regenerated only when OptRegenMapRoutes
                    ' is set.
                    If OptRegenStationTransportPoints Then
                        RoutesCalculator.RegenerateStationPointsForLine(P3, u)
                    End If

                    RoutesCalculator.PerformAllCalcs(P3, OptRegenMapRoutes)

                    ' NY = 1, so this branch scores a single year of benefit.
                    Dim NY As Integer = 1
                    Dim NewBenefit As Double = MOD_RoutingTransportation.TransportAccessServiceLevel.ReturnTotalNewAnnualBenefit(P3.TransportServiceLevels) * NY

                    ReturnWeightedCost = NewBenefit

                Case (SubwayPositionOptimization.TYPE_WEIGHTED_TARGET_SCORE)

                    '1. Create a list of lines (first selected alignment and existing alignments)
                    Dim IncludedLines As New List(Of MOD_SubwayAlignment.SubwayAlignment)
                    ' The scored alignment goes first, then every line flagged IsExisting, and the
                    ' operating figures are computed over this set.
                    IncludedLines.Add(u) 'first one added

                    For Each UU In P3.SubwayLines 'Add existing ones
                        If UU.IsExisting Then
                            IncludedLines.Add(UU)
                        End If
                    Next

                    Dim MyGainServiceLevel As Double = 0.0#

                    '3. Calculate cost per year
                    Dim u_Construction_Cost As Double
                    Dim u_OperationalProfitYear As Double = 0.0
                    Dim u_Service_Level_Improvement As Double = 0.0
                    ' u_DamageCostPerYear stays 0.0 in this branch, so the Factor_DamageCost term
                    ' adds nothing to the score.
                    Dim u_DamageCostPerYear As Double = 0.0

                    ' Same AnalysisType step as the construction-cost branch, and it stays on P3
                    ' after the call.
                    If P3.TunnelCostOptions.AnalysisType = 0 Then
                        P3.TunnelCostOptions.AnalysisType = 1
                    End If
                    u_Construction_Cost = MOD_Tunnel3DCostCalculator.Tunnel3DCostCalculator.CostTunnelSubwayAlignmentLine(u, P3)

                    Dim CostCalculator As New MOD_SubwayOperationalCost.SubwayOperationalCostHolder
                    MOD_SubwayOperationsCalculator.SubwayOperationsCalculator.CalcSubwayOperationalCostOverTime(IncludedLines, CostCalculator, P3.GeneralInfo, P3)
                    ' One year of operating result: total revenue minus total annual cost from the
                    ' NewCosts totals.
                    u_OperationalProfitYear = CostCalculator.NewCosts.TOTAL.TotalRevenue - CostCalculator.NewCosts.TOTAL.TotalAnnualCost

                    'Service level per year
                    Dim RoutesCalculator As New MOD_RoutingCalculator.RoutingCalculator
                    RoutesCalculator.UseLimitingDistance = P3.LimitDistanceForSourcePoints
                    RoutesCalculator.LimitingDistance = P3.LimitDistanceSourcePoints
                    RoutesCalculator.CalculationMode = 1
                    ' Map routes are always regenerated here, but station points are not
                    ' recomputed for u, unlike the service-level branch.
                    RoutesCalculator.PerformAllCalcs(P3, True)
                    ' Years of benefit are the design life, at least 1; CInt rounds to the nearest
                    ' even number, so 0.4 becomes 1 and 2.5 becomes 2.
                    Dim NY = CInt(Math.Max(CostCalculator.DesignLifeYears, 1.0#))
                    u_Service_Level_Improvement = MOD_RoutingTransportation.TransportAccessServiceLevel.ReturnTotalNewAnnualBenefit(P3.TransportServiceLevels) * NY

                    ' The construction cost is counted once and the operating result for one year,
                    ' while the service benefit covers NY years. With all factors 1: cost 100,
                    ' profit 5 and yearly benefit 10 over 30 years give -100 + 5 + 300 = 205.
                    ReturnWeightedCost = -u_Construction_Cost * o.Factor_Construction_Cost _
                                        - u_DamageCostPerYear * o.Factor_DamageCost _
                                        + u_OperationalProfitYear * o.Factor_LongTermOperational _
                                        + u_Service_Level_Improvement * o.Factor_Service_Level_Improvement


            End Select


        End Function
        ''' <summary>
        ''' Hit-tests the point against every station template of the candidates. A hit sets
        ''' IsSelected and is returned as (candidate index, template index); a miss clears
        ''' IsSelected. ChangeHasOccured is only ever set to True when a flag flips, so the caller
        ''' must reset it. Returns Nothing when there are no candidates, and an empty list when
        ''' nothing is hit.
        ''' </summary>
        Public Shared Function ReturnDetectedStationIndex(ByRef MyX As Integer, ByRef MyY As Integer, ByRef o As SubwayPositionOptimization, ByRef ChangeHasOccured As Boolean, ByRef OptLimitTo1stSelected As Boolean, ByRef UseLimitView As Boolean, ByRef LVIEW As List(Of Integer)) As List(Of MOD_SubwayAlignment.PairItemSelection)
            'HAS LIMIT VIEW
            'Store into the list
            'Detect what was found
            If o.StationOptions Is Nothing Then Return Nothing
            If o.StationOptions.Count = 0 Then Return Nothing
            Dim L As New List(Of MOD_SubwayAlignment.PairItemSelection)
            ' Only the candidate indices in LVIEW are tested, and each must be a valid index into
            ' StationOptions. Candidates outside LVIEW keep their selection flags.
            If UseLimitView Then
                For Each ii In LVIEW
                    If o.StationOptions(ii).ST.Count > 0 Then
                        For CIT_SEGMENT = 0 To o.StationOptions(ii).ST.Count - 1

                            If o.StationOptions(ii).ST(CIT_SEGMENT).MyDetect.IsDetected(MyX, MyY) Then
                                'Found
                                If o.StationOptions(ii).ST(CIT_SEGMENT).MyDetect.IsSelected = False Then
                                    ChangeHasOccured = True
                                End If
                                o.StationOptions(ii).ST(CIT_SEGMENT).MyDetect.IsSelected = True
                                L.Add(New MOD_SubwayAlignment.PairItemSelection With {.Index1 = ii, .Index2 = CIT_SEGMENT})
                                ' The early return leaves the templates not yet visited unchanged,
                                ' so a selection made earlier can remain set on them.
                                If OptLimitTo1stSelected Then
                                    Return L
                                End If
                            Else
                                If o.StationOptions(ii).ST(CIT_SEGMENT).MyDetect.IsSelected Then
                                    ChangeHasOccured = True
                                End If
                                o.StationOptions(ii).ST(CIT_SEGMENT).MyDetect.IsSelected = False
                            End If
                        Next
                    End If
                Next
            Else
                ' Without a limiting view every candidate is tested, with the same select and
                ' clear rules as above.
                For CX As Integer = 0 To o.StationOptions.Count - 1
                    If o.StationOptions(CX).ST.Count > 0 Then
                        For CIT_SEGMENT = 0 To o.StationOptions(CX).ST.Count - 1
                            If o.StationOptions(CX).ST(CIT_SEGMENT).MyDetect.IsDetected(MyX, MyY) Then
                                'Found
                                If o.StationOptions(CX).ST(CIT_SEGMENT).MyDetect.IsSelected = False Then
                                    ChangeHasOccured = True
                                End If
                                o.StationOptions(CX).ST(CIT_SEGMENT).MyDetect.IsSelected = True
                                L.Add(New MOD_SubwayAlignment.PairItemSelection With {.Index1 = CX, .Index2 = CIT_SEGMENT})
                                If OptLimitTo1stSelected Then
                                    Return L
                                End If
                            Else
                                If o.StationOptions(CX).ST(CIT_SEGMENT).MyDetect.IsSelected Then
                                    ChangeHasOccured = True
                                End If
                                o.StationOptions(CX).ST(CIT_SEGMENT).MyDetect.IsSelected = False
                            End If
                        Next
                    End If
                Next

            End If
            ' Contains every hit in candidate-then-template order when OptLimitTo1stSelected is
            ' False.
            Return L

        End Function


    End Class
End Module
End Namespace
