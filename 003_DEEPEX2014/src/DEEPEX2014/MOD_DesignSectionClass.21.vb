' Builds a two-dimensional design section along the plan line NL1–NL2 through a 3D deep-excavation
' project. It places one wall at the utility crossing nearest the line's midpoint and adds one
' tunnel instance for each utility intersection node.
' GenerateFrom3DPlanAndSectionWithTunnelInstances copies the project's first design section as a
' template, cuts it down to one wall and one stage, and lays out surface X ranges from plan
' distances. It then either clones a wizard tunnel or builds tunnels whose activation and stage
' properties come from the utility line segments and points, using
' PassItemStgPropToTunnelInstageStageProp to map those properties.
' GenerateWallPerimeterIntersections separately finds where the same line crosses wall perimeter
' segments and returns three parallel lists ordered by distance from NL1.
Imports DEEPEX2014.MOD_3D_Project.Project3D
Imports DEEPEX2014.MOD_3D_Project.Project3D_Deep
Imports DEEPEX2014.MOD_DeepCommandCenter
Imports DEEPEX2014.MOD_DeepCommandCenter.DeepCommandCenters
Imports DEEPEX2014.MOD_DesignSectionClass.DesignSection
Imports DEEPEX2014.MOD_NodeClass.NODE

Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass


    Partial Public Class DesignSection

        ''' <summary>
        ''' Returns a new section, with P3 supplying the template section, utility networks, wall
        ''' sections and tunnel sections. UU is ByRef: if it is passed as Nothing a new list is
        ''' created, and intersections from every network are appended to whatever it already holds,
        ''' so the caller sees the full list afterwards. At least one intersection with at least one
        ''' node must exist, because UU(0).Itms(0).N(0) seeds the nearest-point search.
        ''' </summary>
        Public Shared Function GenerateFrom3DPlanAndSectionWithTunnelInstances(ByRef P3 As Project3D_Deep, ByRef NL1 As NODE, ByRef NL2 As NODE, ByRef UU As List(Of UtilityIntersectionTemp), ByRef UseWizardTunnel As Boolean, ByRef TIwiz As TunnelInstance) As DesignSection
            ' Plan midpoint of the section line; only X and Y are rounded because only plan
            ' distances are measured from it.
            Dim NOD_CEN As New NODE(False)
            NOD_CEN.X = (NL1.X + NL2.X) * 0.5
            NOD_CEN.Y = (NL1.Y + NL2.Y) * 0.5
            NOD_CEN.Z = (NL1.Z + NL2.Z) * 0.5
            NOD_CEN.X = Math.Round(NOD_CEN.X, 3)
            NOD_CEN.Y = Math.Round(NOD_CEN.Y, 3)
            If UU Is Nothing Then UU = New List(Of UtilityIntersectionTemp)

            For i = 0 To P3.UtilityNetworks.Count - 1
                Dim aU As New List(Of UtilityIntersectionTemp)
                aU = P3.UtilityNetworks(i).ListOfIntersectionPointsWithLineWithItmlList(NL1, NL2, i)
                If aU.Count > 0 Then
                    UU.AddRange(aU)
                End If
            Next
            Dim NP As New List(Of NODE)
            Dim NB1 As New NODE(False)
            NB1.Name = "NB1"
            ' NB1 seeds the search with the first node found, and NP(0) starts as its copy.
            ' Copy_Node3D overwrites NP(0) whenever a node lies closer in plan to the midpoint, so
            ' NP(0) ends as the utility node nearest the centre.
            Copy_Node3D(UU(0).Itms(0).N(0), NB1)
            Dim cLmin As Double = Node_DistancePlan(NOD_CEN, NB1)
            NP.Add(New NODE(False) With {.X = NB1.X, .Y = NB1.Y, .Z = NB1.Z, .Name = "NP0"})
            For Each u In UU
                For Each i In u.Itms
                    For Each n In i.N
                        Dim CL As Double = Node_DistancePlan(NOD_CEN, n)
                        If CL < cLmin Then
                            cLmin = CL
                            Copy_Node3D(n, NP(0))
                        End If
                    Next
                Next
            Next
            ' The plan distances from the chosen node to each end of the line set how far the
            ' section reaches to the left and right of the wall.
            Dim Angle_LL1_LL2 As Double = FindAnglefromX(NL1, NL2)
            Dim L1 As Double = Node_DistancePlan(NP(0), NL1)
            Dim L2 As Double = Node_DistancePlan(NP(0), NL2)
            Dim TempDS As New DesignSection()
            ' DSNEW refers to the project's first design section itself; it is read as a template,
            ' copied into TempDS, and later supplies the groundwater depth.
            Dim DSNEW As DesignSection = P3.DesignSections(0)
            DSNEW.Copy_DesignSection(TempDS, True, True, True, True, False, False, True, False, False, False, False, False, False, P3)
            L1 = Node_DistancePlan(NP(0), NL1)
            L2 = Node_DistancePlan(NP(0), NL2)
            TempDS.AngleFromY = DEG(Angle_LL1_LL2)

            ' Staging entries are removed from the highest index down to 1 so that indices still
            ' to be removed do not shift, which leaves Staging(0) as the only wall.
            If TempDS.GetNumberOfWalls > 0 Then
                Dim nwa = TempDS.GetNumberOfWalls
                For i = nwa To 1 Step -1
                    TempDS.Staging.RemoveAt(i)
                Next
                TempDS.UseRightWall = False
            End If
            ' Depth of the water table below the template's left surface, rounded to 0.1, so the
            ' same depth can be reapplied below the new ground level. Example: a surface of 10.0
            ' and water at 7.5 give 2.5.
            Dim LWCeiling2 As Double = Math.Round(DSNEW.Staging(0).S(0).GetSurfaceELleft - DSNEW.Staging(0).S(0).Water.Z, 1)


            ' The template's supports, wales, wall elements and loads are dropped, so the
            ' generated section carries only geometry, water and tunnels.
            TempDS.Supports.Clear()
            TempDS.WaleBeams.Clear()
            TempDS.WallElements.Clear()
            TempDS.LineLoads.Clear()
            TempDS.Surcharges.Clear()
            TempDS.MomentLoads.Clear()
            TempDS.Staging(0).MyWall.X = NP(0).X
            TempDS.Staging(0).MyWall.Y = NP(0).Y
            TempDS.AngleFromY = DEG(Angle_LL1_LL2)
            ' Section X is measured along the line with the wall at NP(0).X. With NP(0).X = 100,
            ' L1 = 30 and L2 = 20, Left is 70 and Right is 120.
            TempDS.ProjectInfo.Left = NP(0).X - L1
            TempDS.ProjectInfo.Right = NP(0).X + L2
            TempDS.ProjectInfo.Left = Math.Round(TempDS.ProjectInfo.Left, 3)
            TempDS.ProjectInfo.Right = Math.Round(TempDS.ProjectInfo.Right, 3)
            Dim VX As New List(Of Double)
            VX.Add(TempDS.ProjectInfo.Left)
            ' Wi = 0 means a single wall. The loop adds the wall's left face (the distance term is
            ' zero for i = 0) and its right face, which is the left face plus the width of the
            ' first wall section. VX thus becomes Left, wall left, wall right, Right, for example
            ' 70, 100, 101, 120 for a width of 1.
            Dim Wi As Integer = 0
            For i = 0 To Wi
                Dim DX As Double = NP(0).X + Node_DistancePlan(NP(i), NP(0))
                DX = Math.Round(DX, 3)
                VX.Add(DX)
                Dim LR As Double = P3.WallSections(0).GetSectionWidth
                VX.Add(DX + LR)

            Next

            VX.Add(TempDS.ProjectInfo.Right)
#Region "Delete All Wall New"

            ' Stages above S(0) are also removed backwards, so the surfaces are rebuilt on the
            ' initial stage only, before AddStage creates the rest.
            Dim NoW As Integer = TempDS.GetNumberOfStages

            If NoW > 0 Then
                For i = NoW To 1 Step -1
                    TempDS.Staging(0).S.RemoveAt(i)
                Next
            End If
#End Region
            For i = 0 To VX.Count - 1
                VX(i) = Math.Round(VX(i), 3)
            Next

            ' KK steps through VX by two per wall: VX(KK)..VX(KK+1) is the ground left of wall j,
            ' and VX(KK+2)..VX(KK+3) is the ground right of it.
            Dim KK As Integer = 0
            For j = 0 To Wi
                ' The wall's X is its left face VX(KK+1), and Y comes from the chosen node.
                TempDS.Staging(j).MyWall.X = VX(KK + 1)
                TempDS.Staging(j).MyWall.MyWallIndex = 0
                TempDS.Staging(j).MyWall.Y = NP(j).Y
                TempDS.Staging(j).MyWall.L = Math.Round(0.5, 1)
                For k = 0 To TempDS.GetNumberOfStages
                    ' ReDim Preserve to upper bound 1 gives each surface exactly two points and
                    ' keeps existing values, before their X bounds are set from VX.
                    ReDim Preserve TempDS.Staging(j).S(k).SurfaceL(1)
                    ReDim Preserve TempDS.Staging(j).S(k).SurfaceR(1)

                    TempDS.Staging(j).S(k).SurfaceL(0).X = VX(KK)
                    TempDS.Staging(j).S(k).SurfaceL(1).X = VX(KK + 1)
                    TempDS.Staging(j).S(k).SurfaceR(0).X = VX(KK + 2)
                    TempDS.Staging(j).S(k).SurfaceR(1).X = VX(KK + 3)
                    TempDS.Staging(j).S(k).BaseWallIsActive = False

                Next
                KK = KK + 2
            Next
            ' The name encodes the wall's plan position to three decimals and the angle to one
            ' decimal.
            TempDS.Name = "DS@" & Math.Round(NP(0).X, 3) & "," & Math.Round(NP(0).Y, 3) & ", " & Math.Round(TempDS.AngleFromY, 1) & "deg"

            ' Ground is generated only after the surface X ranges exist. CEY, read afterwards,
            ' sets the wall top and the water level, which is CEY minus the template depth, e.g.
            ' 12.3 - 2.5 = 9.8.
            GenerateSurfacePointsDSfromTopoLeft(TempDS, P3, -1, False, 0)
            GenerateSurfacePointsDSfromTopoRight(TempDS, P3, 0, False, 0)
            Dim CEY As Double = TempDS.GetGroundLevel(0, 0)
            TempDS.Staging(0).MyWall.Top = CEY
            For i = 0 To Wi
                TempDS.Staging(i).S(0).Water.Z = Math.Round(CEY - LWCeiling2, 1)
                TempDS.Staging(i).S(0).Water.Zexc = Math.Round(CEY - LWCeiling2, 1)
            Next
            ' Stages are added only once stage 0 is fully set up, one call per stage in the
            ' project maximum.
            Dim NoMaxStg As Integer = P3.MaxNumberOfStages
            If NoMaxStg > 0 Then
                For k = 1 To NoMaxStg
                    TempDS.AddStage(P3, "")
                Next
            End If
            ' Both paths create one tunnel per intersection node: either clones of the wizard
            ' tunnel TIwiz, or new instances configured from the utility line data.
            If UseWizardTunnel Then
#Region "Single TI"
                For Each u In UU
                    For Each ui In u.Itms
                        If ui.N.Count > 0 Then
                            For kk = 0 To ui.N.Count - 1
                                Dim TI As TunnelInstance = TIwiz.Clone(True)
                                TI.z = ui.N(kk).Z
                                ' Tunnel X is the node's section coordinate, Left plus its plan
                                ' distance from NL1, e.g. 70 + 12.5 = 82.5; Z is the node's
                                ' elevation.
                                TI.x = TempDS.ProjectInfo.Left + Node_DistancePlan(ui.N(kk), NL1)

                                TI.z = Math.Round(TI.z, 3)
                                TI.x = Math.Round(TI.x, 3)

                                ' Regions are built from the last tunnel section in the project.
                                TI.GenerateRegions(P3.TunnelSections(P3.TunnelSections.Count - 1), P3.GeneralInfo, P3.Linings)
                                ' Keeps the section bottom at least one tunnel height below the
                                ' tunnel's lowest point. MinY -15 and MaxY -10 push Bottom to -20
                                ' unless it is already lower.
                                TempDS.ProjectInfo.Bottom = Math.Min(TempDS.ProjectInfo.Bottom, TI.GetMinY - Math.Abs(TI.GetMaxY - TI.GetMinY))
                                ' Each model's active stages are copied from the wizard model at
                                ' the same index, so the clone must not have more models than
                                ' TIwiz.
                                For ctinstancesmodels = 0 To TI.Models.Count - 1
                                    TI.Models(ctinstancesmodels).ListOfActiveStages.Clear()
                                    TI.Models(ctinstancesmodels).ListOfActiveStages.AddRange(TIwiz.Models(ctinstancesmodels).ListOfActiveStages)
                                Next

                                TempDS.TunnelInstances.Add(TI)
                            Next
                        End If
                    Next
                Next
#End Region
            Else
#Region "Multiple TI"
                For Each u In UU
                    For Each ui In u.Itms
                        If ui.N.Count > 0 Then
                            For kk = 0 To ui.N.Count - 1
                                Dim TI As New TunnelInstance

                                TI.z = ui.N(kk).Z
                                TI.x = TempDS.ProjectInfo.Left + Node_DistancePlan(ui.N(kk), NL1)

                                TI.z = Math.Round(TI.z, 3)
                                TI.x = Math.Round(TI.x, 3)

                                ' ui.Itms(kk) is the line point index paired with node ui.N(kk).
                                ' It selects the section tag, the point LSI and, further down, the
                                ' point stage properties.
                                TI.SectionTag = P3.UtilityNetworks(u.ItemIndex).Items(ui.ItemIndex).GetSectionTagAtItemPoint(ui.Itms(kk))
                                Dim NoAStg As Integer = -1

                                Dim LSI As ItemLinePoint = P3.UtilityNetworks(u.ItemIndex).Items(ui.ItemIndex).Items(ui.Itms(kk))
                                Dim LS As ItemLineSegment = P3.UtilityNetworks(u.ItemIndex).Items(ui.ItemIndex)
                                ' The first stage from 0 to NoMaxStg at which both the segment and
                                ' this point are active starts the tunnel, and all earlier stages
                                ' are fully deactivated. If no stage qualifies, NoAStg stays -1
                                ' and nothing is deactivated; if it is stage 0, there is nothing
                                ' before it to deactivate.
                                For i = 0 To NoMaxStg
                                    If LS.IsActive(i) Then
                                        If LS.IsActiveGeneral(i, LSI, LSI) Then
                                            TI.ActivateFromStage(i, NoMaxStg)
                                            NoAStg = i : Exit For
                                        End If
                                    End If
                                Next

                                If NoAStg > 0 Then
                                    For i = 0 To NoAStg - 1
                                        TI.DeactivateFullForStage(i)
                                    Next
                                End If

                                ' AddTunnelInstance stores the tunnel in the section. Tinst is
                                ' then read back as the last entry of TempDS.TunnelInstances and
                                ' is given the activation again, so all later settings go to the
                                ' stored instance.
                                DeepCommandCenter.AddTunnelInstance(TempDS, 0, TI, P3.TunnelSections, P3.Linings)
                                TI.GenerateRegions(P3.TunnelSections(P3.TunnelSections.Count - 1), P3.GeneralInfo, P3.Linings)
                                TempDS.ProjectInfo.Bottom = Math.Min(TempDS.ProjectInfo.Bottom, TI.GetMinY - Math.Abs(TI.GetMaxY - TI.GetMinY))
                                Dim Tinst As TunnelInstance = TempDS.TunnelInstances(TempDS.TunnelInstances.Count - 1)
                                For i = 0 To NoMaxStg
                                    If LS.IsActive(i) Then
                                        If LS.IsActiveGeneral(i, LSI, LSI) Then
                                            Tinst.ActivateFromStage(i, NoMaxStg)
                                            NoAStg = i : Exit For
                                        End If
                                    End If
                                Next
                                If NoAStg > 0 Then
                                    For i = 0 To NoAStg - 1
                                        Tinst.DeactivateFullForStage(i)
                                    Next
                                End If


                                ' Every segment stage property becomes a tunnel stage parameter
                                ' tied to the newest model area. Those with a consolidation time
                                ' or a permeability also become a consolidation parameter.
                                For Each stgItmProp In LS.StageProperties
                                    Dim NTiRegionSelect As New TunnelInstanceStageProperties
                                    NTiRegionSelect.DrawDownPercent = 0
                                    NTiRegionSelect.TreatAsPermeable = False
                                    NTiRegionSelect.MyN = stgItmProp.MyN
                                    PassItemStgPropToTunnelInstageStageProp(stgItmProp, NTiRegionSelect)
                                    NTiRegionSelect.ModelArea = Tinst.Models.Count - 1

                                    Tinst.StageParam.Add(NTiRegionSelect)
                                Next
                                For Each stgItmProp In LS.StageProperties

                                    If stgItmProp.HasConsolidationTime Or stgItmProp.HasPermeability Then
                                        Dim NTiRegionSelect As New TunnelInstanceStageProperties
                                        NTiRegionSelect.DrawDownPercent = 0
                                        NTiRegionSelect.TreatAsPermeable = False
                                        NTiRegionSelect.MyN = stgItmProp.MyN
                                        PassItemStgPropToTunnelInstageStageProp(stgItmProp, NTiRegionSelect)
                                        Tinst.ConsolidationParam.Add(NTiRegionSelect)
                                    End If
                                Next
#Region "VolumeLoss & Consolidation"

                                ' Point stage properties refine the segment ones: an entry with
                                ' the same MyN is overwritten in place, otherwise a new one is
                                ' appended. Volume loss goes to StageParam, and consolidation time
                                ' or permeability goes to ConsolidationParam.
                                For Each itmstgprop In LSI.StageProperties
                                    If itmstgprop.UseVolumeLoss Then
                                        Dim HSO As Boolean = False
                                        For Each tiprop In Tinst.StageParam
                                            If tiprop.MyN = itmstgprop.MyN Then
                                                PassItemStgPropToTunnelInstageStageProp(itmstgprop, tiprop)
                                                HSO = True : Exit For
                                            End If
                                        Next
                                        If Not HSO Then
                                            Dim tiprop As New TunnelInstanceStageProperties
                                            tiprop.MyN = itmstgprop.MyN
                                            tiprop.DrawDownPercent = 0
                                            tiprop.TreatAsPermeable = False

                                            PassItemStgPropToTunnelInstageStageProp(itmstgprop, tiprop)
                                            Tinst.StageParam.Add(tiprop)
                                        End If
                                    End If

                                    If itmstgprop.HasConsolidationTime Or itmstgprop.HasPermeability Then
                                        Dim HSO As Boolean = False
                                        For Each tiprop In Tinst.ConsolidationParam
                                            If tiprop.MyN = itmstgprop.MyN Then
                                                PassItemStgPropToTunnelInstageStageProp(itmstgprop, tiprop)
                                                HSO = True : Exit For
                                            End If
                                        Next
                                        If Not HSO Then
                                            Dim tiprop As New TunnelInstanceStageProperties
                                            tiprop.DrawDownPercent = 0
                                            tiprop.TreatAsPermeable = False
                                            tiprop.MyN = itmstgprop.MyN
                                            PassItemStgPropToTunnelInstageStageProp(itmstgprop, tiprop)
                                            Tinst.ConsolidationParam.Add(tiprop)
                                        End If
                                    End If
                                Next
#End Region

                            Next
                        End If
                    Next
                Next
                ' Consolidation and analysis are switched on for every stage of the single wall,
                ' and only in this path.
                For Each stg In TempDS.Staging(0).S
                    stg.TunnelOpts.IncludeConsolidation = True
                    stg.TunnelOpts.PerformAnalysis = True
                Next
            End If

#End Region

            Return TempDS
        End Function

        ''' <summary>
        ''' Copies the flagged parts of a utility stage property onto a tunnel stage property.
        ''' Values whose flag is off are left unchanged, so callers preset defaults first, and a
        ''' second call only overrides. Volume loss is converted from a percent to a fraction, so
        ''' 2.5 becomes 0.025.
        ''' </summary>
        Public Shared Sub PassItemStgPropToTunnelInstageStageProp(ByRef stgProp As MOD_UtilityLines.ItemStageProperties, ByRef oProp As TunnelInstanceStageProperties)
            oProp.MyN = stgProp.MyN
            If stgProp.UseVolumeLoss Then
                oProp.hasActivateContraction = True
                oProp.SoilLossPercent = stgProp.VolumeLossPercent / 100
            End If
            If stgProp.HasConsolidationTime Then
                oProp.HasUserDefinedConsolidationTime = True
                oProp.ConsolidationTime = stgProp.TotalConsolidationTime
            End If
            If stgProp.HasPermeability Then
                oProp.Permeability = stgProp.Permeability
                oProp.HasUserSpecifiedPermeability = True
                oProp.TreatAsPermeable = True
            End If

            ' Only drainage mode 0 sets a drawdown; -1 and any other mode leave DrawDownPercent
            ' unchanged.
            If stgProp.DrainageMode <> -1 Then
                If stgProp.DrainageMode = 0 Then ' Change due to Drawdown.
                    oProp.DrawDownPercent = stgProp.DrainagePercent
                End If
            End If
        End Sub
        ''' <summary>
        ''' Finds where the plan line NL1–NL2 crosses each segment of each wall perimeter. NP, wPL
        ''' and iSL are replaced with new lists that stay parallel, holding the intersection node,
        ''' the perimeter index and the segment index.
        ''' </summary>
        Private Shared Sub GenerateWallPerimeterIntersections(ByRef NL1 As NODE, ByRef NL2 As NODE, ByRef NP As List(Of NODE), ByRef wPL As List(Of Integer),
                                ByRef iSL As List(Of Integer), ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)
            Dim Wc = -1
            Dim Sc = -1
            NP = New List(Of NODE) : iSL = New List(Of Integer) : wPL = New List(Of Integer)
            For Each wp1 In WP
                Wc = Wc + 1
                Sc = -1
                For Each S In wp1.SEGS
                    Sc = Sc + 1
                    Dim ST = S.GetStartVertexDX(P3.NODES, P3.NODES_VAR)
                    Dim END1 = S.GetEndVertexDX(P3.NODES, P3.NODES_VAR)
                    Dim NODW As New NODE(False)
                    If Mod_Math.LineSegmentsIntesect(NL1, NL2, ST, END1, NODW) Then
                        NP.Add(NODW) : wPL.Add(Wc) : iSL.Add(Sc)
                    End If
                Next
            Next

            ' With no crossings, the three lists are returned empty.
            If NP.Count = 0 Then Return

            ' Selection-style sort by plan distance from NL1: any later entry closer than the one
            ' at CL1 is swapped in together with its indices, so NP(0) ends nearest NL1. Example:
            ' distances 8, 3, 5 become 3, 5, 8.
            If NP.Count > 1 Then
                Dim CL1 As Integer = 0
                Dim L2 As Double = Math.Sqrt((NP(CL1).X - NL1.X) ^ 2 + (NP(CL1).Y - NL1.Y) ^ 2)
                For CL1 = 0 To NP.Count - 2
                    L2 = Math.Sqrt((NP(CL1).X - NL1.X) ^ 2 + (NP(CL1).Y - NL1.Y) ^ 2)
                    Dim LT As Double
                    For ii = CL1 + 1 To NP.Count - 1
                        LT = Math.Sqrt((NP(ii).X - NL1.X) ^ 2 + (NP(ii).Y - NL1.Y) ^ 2)
                        If LT < L2 Then
                            SwapValues(iSL(ii), iSL(CL1))
                            SwapValues(wPL(ii), wPL(CL1))
                            SwapNodes(NP(ii), NP(CL1))
                            L2 = LT
                        End If
                    Next
                Next
            End If
        End Sub

    End Class

End Module
End Namespace
