' Estimates tunnel construction cost by sampling the ground along each tunnel, averaging GSI
' between neighbouring samples and charging a per-unit-length cost over each interval's 3D length.
' Utility networks enter through StageCostTunnels3D or StageCostTunnel3D, which sum
' StageItemLineSegmentReturnGSIAndNodeList over the segments. Subway alignments enter through
' CostTunnelSubwayAlignmentLine, which goes through AddLineCost to
' NodePathItemLineSegmentReturnGSIAndNodeList and adds AddStationLineCost. Both interval loops
' price through CostTunnelPerUnitLength and CostTunnelPerUnitLengthPlanningLevel. Soil comes from
' a boring generated on the geo cross-section when one is tagged, otherwise from the nearest
' project boring, and only SoilType 5 contributes its GSI while any other soil records 0.
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.DEEPEX2014

Namespace DEEPEX2014
Module MOD_Tunnel3DCostCalculator
    Public Class Tunnel3DCostCalculator

        ''' <summary>
        ''' Sums segment costs for stage MyN over every utility network flagged for cost estimation,
        ''' sampling each segment at the project's TunnelOffsetDL spacing.
        ''' </summary>
        Public Shared Function StageCostTunnels3D(ByRef MyN As Integer, ByRef P3 As Project3D_Deep) As Double
            Dim sumTunnelCost As Double = 0

            For Each u In P3.UtilityNetworks
                If u.IncludeInCostEstimation = True Then
                    ' The same project spacing is read for every network, so all networks are
                    ' sampled at one resolution.
                    Dim DL = P3.TunnelOffsetDL
                    For Each t In u.Items
                        sumTunnelCost += StageItemLineSegmentReturnGSIAndNodeList(t, u, MyN, P3, DL)
                    Next
                End If
            Next

            Return (sumTunnelCost)

        End Function

        ''' <summary>
        ''' Single-network form of StageCostTunnels3D, returning 0 when the network is excluded from
        ''' estimation.
        ''' </summary>
        Public Shared Function StageCostTunnel3D(ByRef u As UtilityNetwork, ByRef MyN As Integer, ByRef P3 As Project3D_Deep) As Double

            If u.IncludeInCostEstimation = False Then Return 0.0#

            Dim sumTunnelCost As Double = 0

            Dim DL = P3.TunnelOffsetDL

            For Each t In u.Items

                sumTunnelCost += StageItemLineSegmentReturnGSIAndNodeList(t, u, MyN, P3, DL)

            Next

            Return (sumTunnelCost)

        End Function

        ''' <summary>
        ''' Costs one segment at stage MyN and returns 0 when it is inactive. It samples stations 0,
        ''' DL, 2·DL… up to the plan length plus one closing sample, storing a node and a GSI for
        ''' each. Each pair of neighbouring samples then gives an interval priced at its average GSI
        ''' times its 3D length, and the total is rescaled by plan length over summed interval plan
        ''' distance.
        ''' </summary>
        Public Shared Function StageItemLineSegmentReturnGSIAndNodeList(ByRef t As ItemLineSegment, ByRef u As UtilityNetwork, ByRef MyN As Integer, ByRef P3 As Project3D_Deep, ByRef DL As Double) As Double

            If t.IsActive(MyN) = False Then Return 0.0#

            Dim MyL = t.GetPlanLength

            Dim xpos As New List(Of Double)
            Dim MySection As CrossSectionPlan

            ' With an empty tag MySection stays Nothing and every sample falls back to the nearest
            ' project boring.
            If t.SECTION_TAG <> "" Then
                MySection = CrossSectionPlan.GetFromTag(t.SECTION_TAG, P3.GeoSections)
            End If

            Dim ip As Integer

            Dim iXP As New List(Of Integer)

            Dim np As New List(Of Node3D)

            If MySection Is Nothing Then
                ' With a Double step the loop stops at the last multiple of DL not above MyL; for
                ' MyL = 25 and DL = 10 it samples 0, 10 and 20, and the closing sample below adds
                ' 24.99.
                For x = 0 To MyL Step DL
                    Dim nd = t.GetNodeAtStation(x, ip)
                    np.Add(New Node3D With {.X = nd.x, .Y = nd.y, .Z = nd.z})

                    Dim s = GetSoilAtProjectNode(nd, P3)
                    ' Only SoilType 5 keeps its GSI; any other soil records 0, so it pulls the
                    ' interval average down.
                    If s.SoilType = 5 Then
                        xpos.Add(s.GSI)
                    Else
                        xpos.Add(0.0#)
                    End If
                Next

                'TRY ADDING AT L
                Dim ndL = t.GetNodeAtStation(MyL - 0.01, ip)
                ' The closing sample at MyL − 0.01 makes the last interval reach the segment end
                ' even when MyL is not a multiple of DL; when it is, the last interval is only
                ' 0.01 long.
                np.Add(New Node3D With {.X = ndL.x, .Y = ndL.y, .Z = ndL.z})

                Dim sL = GetSoilAtProjectNode(ndL, P3)
                If sL.SoilType = 5 Then
                    xpos.Add(sL.GSI)
                Else
                    xpos.Add(0.0#)
                End If
            Else

                For x = 0 To MyL Step DL
                    Dim nd = t.GetNodeAtStation(x, ip)
                    np.Add(New Node3D With {.X = nd.x, .Y = nd.y, .Z = nd.z})

                    ' The segment station x is passed as the position on the cross-section; when
                    ' no boring can be generated there, the nearest project boring is used
                    ' instead.
                    Dim b = MySection.GenerateBoringAtX(x)


                    If b IsNot Nothing Then
                        Dim index_v = b.LayerIndexAtEL(nd.z)
                        ' An elevation outside every layer gives a negative index, which is
                        ' replaced by layer 1 rather than 0.
                        If index_v < 0 Then index_v = 1


                        Dim j1 As Integer

                        j1 = b.MyLayers(index_v).LayerIndx
                        If P3.Soils(j1).SoilType = 5 Then
                            xpos.Add(P3.Soils(j1).GSI)
                        Else
                            xpos.Add(0.0#)
                        End If
                    Else
                        Dim s = GetSoilAtProjectNode(nd, P3)
                        If s.SoilType = 5 Then
                            xpos.Add(s.GSI)
                        Else
                            xpos.Add(0.0#)
                        End If
                    End If
                Next

                'TRY ADDING AT L

                Dim ndL = t.Items(t.Items.Count - 1).N1.clone
                ' In this branch the end node is the N1 of the segment's last item, while its soil
                ' is read from a boring generated at MyL − 0.1.
                np.Add(New Node3D With {.X = ndL.x, .Y = ndL.y, .Z = ndL.z})

                Dim bL = MySection.GenerateBoringAtX(MyL - 0.1)
                If bL IsNot Nothing Then
                    Dim index_v = bL.LayerIndexAtEL(ndL.z)
                    If index_v < 0 Then index_v = 1


                    Dim j1 As Integer

                    j1 = bL.MyLayers(index_v).LayerIndx
                    If P3.Soils(j1).SoilType = 5 Then
                        xpos.Add(P3.Soils(j1).GSI)
                    Else
                        xpos.Add(0.0#)
                    End If
                Else
                    Dim s = GetSoilAtProjectNode(ndL, P3)
                    If s.SoilType = 5 Then
                        xpos.Add(s.GSI)
                    Else
                        xpos.Add(0.0#)
                    End If
                End If
            End If

            'Calculate Average Diameter
            Dim tCs = t.Items(0).ReturnOuterCutSectionClone
            ' Equivalent circular diameter from the first item's outer cut area, D = √(4A/π); an
            ' area of 28.27 gives D ≈ 6.0. This one diameter prices every interval.
            Dim AVGH As Double = Math.Sqrt(4.0# * tCs.ReturnElevationArea() / Math.PI)


            Dim GSIaverage As Double
            Dim Lseg As Double
            Dim sumL = 0.0#
            Dim TotCosts = 0.0#
            Dim CostMeterIncrement As Double
            ' Both branches add exactly one node and one GSI per sample, so np and xpos stay
            ' index-aligned; two samples 40 and 60 give an interval priced at GSI 50.
            For yu = 0 To xpos.Count - 2


                GSIaverage = 0.5 * (xpos(yu) + xpos(yu + 1))
                Lseg = Node_Distance(np(yu), np(yu + 1))
                ' Lseg is the 3D distance that is charged, while sumL collects plan distance only,
                ' for the rescaling after the loop.
                sumL += Node_DistancePlan(np(yu), np(yu + 1))
                CostMeterIncrement = CostTunnelPerUnitLength(P3.TunnelCostOptions, AVGH, u.ConstructionType, u.PurposeType, GSIaverage, P3) 'return cost based on units of $/per unit length
                TotCosts += (CostMeterIncrement * Lseg)
            Next

            ' Scales the total by plan length over the summed sampled plan distance; for MyL = 100
            ' and sumL = 100 the factor is 1.
            TotCosts *= MyL / sumL 'factor for rise of elevation

            Return TotCosts


        End Function

        ''' <summary>
        ''' Reads soil from the first boring that GetBoringListClosest returns for the node's x, y;
        ''' the other two requested borings are not consulted.
        ''' </summary>
        Public Shared Function GetSoilAtProjectNode(ByRef np As sNodeCl, ByRef P3 As Project3D_Deep) As Soil

            Dim IP As New List(Of Integer)
            IP = P3.GetBoringListClosest(np.x, np.y, 3)
            Dim i_v = P3.Borings(IP(0)).LayerIndexAtEL(np.z)
            If i_v < 0 Then i_v = 1
            Dim j1 = 0

            j1 = P3.Borings(IP(0)).MyLayers(i_v).LayerIndx
            Return P3.Soils(j1)

        End Function

        ''' <summary>
        ''' Node3D overload with the same lookup as the sNodeCl version.
        ''' </summary>
        Public Shared Function GetSoilAtProjectNode(ByRef np As Node3D, ByRef P3 As Project3D_Deep) As Soil

            Dim IP As New List(Of Integer)
            IP = P3.GetBoringListClosest(np.X, np.Y, 3)
            Dim i_v = P3.Borings(IP(0)).LayerIndexAtEL(np.Z)
            If i_v < 0 Then i_v = 1
            Dim j1 = 0

            j1 = P3.Borings(IP(0)).MyLayers(i_v).LayerIndx
            Return P3.Soils(j1)

        End Function


        ''' <summary>
        ''' Dispatches on AnalysisType: 1 goes to the planning-level cost, while 0 or any other
        ''' value returns 0.
        ''' </summary>
        Public Shared Function CostTunnelPerUnitLength(ByRef tc As TunnelCostEstimator, ByRef D As Double, ByRef TYPE As Integer, ByRef MyPurpose As Integer, ByRef GSIaverage As Double, ByRef P3 As Project3D_Deep) As Double
            Dim IgCost = 0.0#

            Select Case tc.AnalysisType
                Case 0 'preliminary level

                Case 1
                    Return CostTunnelPerUnitLengthPlanningLevel(tc, D, TYPE, MyPurpose, GSIaverage, P3) '75 UNITS OF TUNNEL MADE CURVES

            End Select


            Return IgCost
        End Function

        ''' <summary>
        ''' AddConstant starts at 75 and stays there unless the selection method replaces it. Method
        ''' 0 with location method 0 takes it from the tunnel cost curve, using the type, GSI,
        ''' weight factors and the city material and installation multipliers. Method 1 takes the
        ''' user curve value. Method 0 with location method 1 keeps 75 and sets a cost multiplier
        ''' instead. The base cost then comes from the diameter, type, purpose and that constant.
        ''' </summary>
        Public Shared Function CostTunnelPerUnitLengthPlanningLevel(ByRef tc As TunnelCostEstimator, ByRef D As Double, ByRef TYPE As Integer, ByRef MyPurpose As Integer, ByRef GSIaverage As Double, ByRef P3 As Project3D_Deep) As Double


            Dim AddConstant As Double
            Dim AddFactor As Double

            AddConstant = 75.0#
            AddFactor = 0.0#

            Dim CostMcTM As Double = 1.0#

            Select Case tc.CostCurveSelectionMethod
                Case 0 'From Cost Estimates from Boston/chosen City
                    ' City installation and material multipliers are read from the first DEEP_COST
                    ' entry only.
                    Dim I1 = P3.DEEP_COST(0).CityCST.M_Inst
                    Dim M1 = P3.DEEP_COST(0).CityCST.M_mat
                    Select Case tc.LocationCostMethod
                        Case 0 'from input curve
                            AddConstant = tc.CostCurveForTunnel(TYPE, GSIaverage, tc.WeighFactorGeology, M1, tc.WeighFactorMaterialCost, I1, tc.WeighFactorLaborEquipmentCost)
                        Case 1 'INPUT Cost Multiplier 
                            CostMcTM = tc.LocationCostMultiplier
                    End Select
                Case 1 'User input curve
                    AddConstant = tc.CostCurveUser
            End Select

            Dim Mydeep_costIK As Double = tc.CostTunnelPerUnitLengthBase(D, TYPE, MyPurpose, P3.GeneralInfo, AddConstant)
            'for arbitrary diameter input


            '75 units /m (not accounting for Surface Area of profile)
            If CostMcTM <> 1.0# Then '4/2023
                ' CostMcTM differs from 1 only on the method 0, location method 1 path, so every
                ' other path returns the base cost unchanged.
                Mydeep_costIK *= CostMcTM
            End If
            Return Mydeep_costIK
        End Function

        ''' <summary>
        ''' GenerateSubwayAlignmentLinePaths builds the paths and fills np2 and SOILPROFILE through
        ''' its ByRef lists; SOILPROFILE then serves as the station list for node matching.
        ''' Construction method 0 is priced at factor 1 and method 1 at factor 2.0, and station
        ''' costs are added to both.
        ''' </summary>
        Public Shared Function CostTunnelSubwayAlignmentLine(ByRef u As SubwayAlignment, ByRef P3 As Project3D_Deep) As Double

            Dim np1 As New List(Of Node3D)
            Dim np2 As New List(Of Node3D)

            Dim SOILPROFILE As New List(Of Double)

            Dim ic = 0
            Dim it = 0
            Dim MyLines = MOD_3D_Wizard.WizardDeepEX3D.GenerateSubwayAlignmentLinePaths(u, 0.0#, P3, np1, np2, SOILPROFILE)
            Dim MethodToMatch As New List(Of Integer)





            MethodToMatch.Add(0)

            Dim l1 = AddLineCost(u, P3, MethodToMatch, MyLines, np2, SOILPROFILE)


            ' The same list object is reused, so it is cleared before the second method is set.
            MethodToMatch.Clear()

            MethodToMatch.Add(1)

            Dim l2 = AddLineCost(u, P3, MethodToMatch, MyLines, np2, SOILPROFILE, 2.0#)


            Dim CostS = AddStationLineCost(u, P3) 'add station costs

            Dim TotCost = l1 + l2 + CostS

            Return TotCost
        End Function

        ''' <summary>
        ''' For each path with at least two points, the path nodes are matched to xPOS entries in
        ''' iXP. Walking those matches, it finds the construction section for the current station,
        ''' looks ahead to the next matching node isw and prices the stretch from i to isw with that
        ''' section's tunnel geometry, scaled by factorMult.
        ''' </summary>
        Public Shared Function AddLineCost(ByRef u As SubwayAlignment, ByRef P3 As Project3D_Deep, ByRef methodToMatch As List(Of Integer), ByRef MyLines As List(Of NodePath3D), ByRef vf As List(Of Node3D), ByRef xPOS As List(Of Double), Optional factorMult As Double = 1) As Double
            ''''ADD LINE 
            Dim sumL As Double
            Dim nSEC, nSEC2 As Integer
            For Each el In MyLines
                If el.PT.Count > 1 Then
                    Dim iXP As New List(Of Integer)
                    Dim iXP2 As New List(Of Integer)
                    MOD_3D_Wizard.WizardDeepEX3D.GenerateSubwayAlignmentNodePathMatch(u, el, vf, xPOS, iXP, iXP2, methodToMatch)
                    ' nSEC is the number of intervals between matched nodes, so i runs over
                    ' interval starts.
                    nSEC = iXP.Count - 1

                    'nSec has nodes of L[i] on xPos

                    For i = 0 To nSEC - 1
                        ' The 0.1 offset looks up the section just past the node, so a section
                        ' starting exactly at that node is picked over one ending there.
                        nSEC2 = SubwayConstructionSection.ReturnApplicableIndexAtStation(xPOS(iXP(i)) + 0.1, u.ConstructionSections, methodToMatch)
                        If nSEC2 >= 0 Then 'look for toehold location
                            Dim isw = MOD_3D_Wizard.WizardDeepEX3D.SubwayAlignmentFindNextMatchingNode(u, i, xPOS, iXP, methodToMatch, nSEC2)

                            If isw > i Then 'add cost
                                sumL += factorMult * NodePathItemLineSegmentReturnGSIAndNodeList(el, i, isw, u,
                                    P3, P3.TunnelOffsetDL, TunnelSection.ReturnBasedOnTag(u.ConstructionSections(nSEC2).TUNNEL_SECTION_TAG, P3.TunnelSections), xPOS, iXP, u.TunnelConstructionType, u.TunnelPurpose)
                                ' Setting i to isw − 1 makes Next resume at isw, so a stretch that
                                ' has been priced is never counted again.
                                i = isw - 1

                            End If

                        End If
                    Next

                End If
            Next

            Return sumL
        End Function

        ''' <summary>
        ''' Same sampling and pricing as StageItemLineSegmentReturnGSIAndNodeList, but along path p
        ''' with length PlanDistance(i1, i2). The diameter comes from the generated tunnel section,
        ''' and the construction and purpose types come from the caller.
        ''' </summary>
        Public Shared Function NodePathItemLineSegmentReturnGSIAndNodeList(ByRef p As NodePath3D, ByRef i1 As Integer, ByRef i2 As Integer, ByRef u As SubwayAlignment, ByRef P3 As Project3D_Deep, ByRef DL As Double, ByRef tunnelSEC As TunnelSection, ByRef xPOS As List(Of Double), ByRef iXP As List(Of Integer), ByRef MyConstructionType As Integer, ByRef MyPurposeType As Integer) As Double

            Dim MyL As Double = p.PlanDistance(i1, i2)

            Dim gsiValues As New List(Of Double)
            Dim MySection As CrossSectionPlan

            If u.GeoSectionTag <> "" Then
                MySection = CrossSectionPlan.GetFromTag(u.GeoSectionTag, P3.GeoSections)
            End If

            Dim ip As Integer

            Dim localIXP As New List(Of Integer)

            Dim np As New List(Of Node3D)
            Dim MyGeo As New TunnelInstance
            ' Regions are generated from the tunnel section, general info and linings, and only
            ' the outer boundary of the first model is used, for the diameter.
            MyGeo.GenerateRegions(tunnelSEC, P3.GeneralInfo, P3.Linings)

            If MySection Is Nothing Then
                For x = 0 To MyL Step DL
                    Dim nd = p.GetNodeAtStation(x, ip)
                    ' Nodes that come back Nothing are skipped together with their GSI, keeping np
                    ' and gsiValues aligned; the cross-section branch has no such check.
                    If nd IsNot Nothing Then
                        np.Add(New Node3D With {.X = nd.X, .Y = nd.Y, .Z = nd.Z})

                        Dim s = GetSoilAtProjectNode(nd, P3)
                        If s.SoilType = 5 Then
                            gsiValues.Add(s.GSI)
                        Else
                            gsiValues.Add(0.0#)
                        End If
                    End If

                Next

                'TRY ADDING AT L
                Dim ndL = p.GetNodeAtStation(MyL - 0.01, ip)
                np.Add(New Node3D With {.X = ndL.X, .Y = ndL.Y, .Z = ndL.Z})


                Dim sL = GetSoilAtProjectNode(ndL, P3)
                If sL.SoilType = 5 Then
                    gsiValues.Add(sL.GSI)
                Else
                    gsiValues.Add(0.0#)
                End If
            Else

                For x = 0 To MyL Step DL
                    Dim nd = p.GetNodeAtStation(x, ip)
                    np.Add(New Node3D With {.X = nd.X, .Y = nd.Y, .Z = nd.Z})

                    Dim b = MySection.GenerateBoringAtX(x)


                    If b IsNot Nothing Then
                        Dim index_v = b.LayerIndexAtEL(nd.Z)
                        If index_v < 0 Then index_v = 1


                        Dim j1 As Integer

                        j1 = b.MyLayers(index_v).LayerIndx
                        If P3.Soils(j1).SoilType = 5 Then
                            gsiValues.Add(P3.Soils(j1).GSI)
                        Else
                            gsiValues.Add(0.0#)
                        End If
                    Else
                        Dim s = GetSoilAtProjectNode(nd, P3)
                        If s.SoilType = 5 Then
                            gsiValues.Add(s.GSI)
                        Else
                            gsiValues.Add(0.0#)
                        End If
                    End If
                Next

                'TRY ADDING AT L

                Dim ndL = p.PT(i2).Clone
                ' The cross-section branch takes the end node from PT(i2), while its soil is read
                ' at MyL − 0.1 on the section.
                np.Add(New Node3D With {.X = ndL.X, .Y = ndL.Y, .Z = ndL.Z})

                Dim bL = MySection.GenerateBoringAtX(MyL - 0.1)
                If bL IsNot Nothing Then
                    Dim index_v = bL.LayerIndexAtEL(ndL.Z)
                    If index_v < 0 Then index_v = 1


                    Dim j1 As Integer

                    j1 = bL.MyLayers(index_v).LayerIndx
                    If P3.Soils(j1).SoilType = 5 Then
                        gsiValues.Add(P3.Soils(j1).GSI)
                    Else
                        gsiValues.Add(0.0#)
                    End If
                Else
                    Dim s = GetSoilAtProjectNode(ndL, P3)
                    If s.SoilType = 5 Then
                        gsiValues.Add(s.GSI)
                    Else
                        gsiValues.Add(0.0#)
                    End If
                End If
            End If

            'Calculate Average Diameter
            Dim CSarea = MyGeo.Models(0).outer.CalculateArea
            ' Equivalent diameter √(4A/π) from the generated outer region's area.
            Dim AVGH As Double = Math.Sqrt(4.0# * CSarea / Math.PI)


            Dim GSIaverage As Double
            Dim Lseg As Double
            Dim sumL = 0.0#
            Dim TotCosts = 0.0#
            Dim CostMeterIncrement As Double
            For yu = 0 To gsiValues.Count - 2


                GSIaverage = 0.5 * (gsiValues(yu) + gsiValues(yu + 1))
                Lseg = Node_Distance(np(yu), np(yu + 1))
                sumL += Node_DistancePlan(np(yu), np(yu + 1))
                CostMeterIncrement = CostTunnelPerUnitLength(P3.TunnelCostOptions, AVGH, MyConstructionType, MyPurposeType, GSIaverage, P3) 'return cost based on units of $/per unit length
                TotCosts += (CostMeterIncrement * Lseg)
            Next

            ' Same plan-length rescaling as for utility segments.
            TotCosts *= MyL / sumL 'factor for rise of elevation

            Return TotCosts


        End Function
        ''' <summary>
        ''' Adds each station's estimate from the project's tunnel cost options, using the
        ''' alignment's tunnel purpose.
        ''' </summary>
        Public Shared Function AddStationLineCost(ByRef u As SubwayAlignment, ByRef P3 As Project3D_Deep) As Double

            Dim sumCost = 0.0#
            For Each s In u.Stations
                Dim tc = P3.TunnelCostOptions.StationCostEstimate(s, P3, u.TunnelPurpose)
                sumCost += tc
            Next
            Return sumCost
        End Function


    End Class

End Module
End Namespace
