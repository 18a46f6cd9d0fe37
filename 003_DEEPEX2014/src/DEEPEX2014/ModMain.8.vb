' Converts a whole project from one unit system to another: the design sections, the 3D project
' and several module-level lists are rescaled through one converter built from the source and
' target unit entries. Project-wide collections in P3 and the shared lists are converted first.
' Each DesignSection is then walked: its staging, loads, supports, water, results and slope data
' are converted, the target unit system is stamped, settings that depend on the project info are
' rebuilt, and the calculated flags are cleared. Materials and the rest of P3 follow. For changes
' into or out of unit index 0, water g and the PARATIE mesh may then be reset, after asking the
' user if AskStandardModifications is True. Most groups sit in their own Try, so a failure drops
' only that group and the conversion carries on.
Imports DEEPEX2014.MODprojectInfo
Namespace DEEPEX2014
Partial Module ModMain
    ''' <summary>
    ''' MyU1 and MyU2 are zero-based indexes into UC for the source and target systems. The stored
    ''' UnitSystem values are one-based (MyU2 + 1). DoRound is passed on to most converters.
    ''' AskStandardModifications decides whether the water and mesh resets at the end are confirmed
    ''' by the user or applied directly.
    ''' </summary>
    Public Sub ModifyUnitsNew(ByVal MyU1 As Integer, ByVal MyU2 As Integer, ByRef UC() As UnitConversion, ByVal DoRound As Boolean, ByRef DS() As DesignSection, ByRef AskStandardModifications As Boolean, ByRef P3 As Project3D_Deep)

        ' UNC is the single converter handed to every ModifyUnits call below. Its L and c factors
        ' and its rL and rc digit counts are used directly further down for mesh sizes, depth
        ' increase and cohesion.
        Dim UNC = DetermineUnitConvertor(UC(MyU1), UC(MyU2))
        ' These two flags are only set when the two systems disagree on IsCelcius. They are passed
        ' to supports, support elements and P3.modifyunits so those can also convert
        ' temperature-type water values.
        Dim WaterUnitChangeN As Boolean = False
        Dim WaterUnitsCelciusN As Boolean

        If UC(MyU1).IsCelcius <> UC(MyU2).IsCelcius Then
            WaterUnitChangeN = True
            ' Holds the target's setting. For example, going from a system with IsCelcius False to
            ' one with True gives WaterUnitChangeN True and WaterUnitsCelciusN True.
            WaterUnitsCelciusN = UC(MyU2).IsCelcius
        End If

        Try
            ' PileSettings is a module-level array. GetUpperBound gives -1 for an empty array,
            ' which skips the loop. If the array is Nothing the call throws, and the Catch skips
            ' the group.
            Dim N = PileSettings.GetUpperBound(0)
            For I As Integer = 0 To N
                ' The element is passed both as the target and as an argument, so the method
                ' converts the instance given in its first parameter.
                PileSettings(I).ModifyUnits(PileSettings(I), UNC, DoRound)
            Next I
        Catch ex As Exception

        End Try

        Try
            Dim NMax = P3.Struts.GetUpperBound(0)
            Dim I As Integer
            For I = 0 To NMax
                ModifyUnits_SteelStrut(P3.Struts(I), UNC, DoRound)
            Next I
        Catch ex As Exception

        End Try


        Try
            Dim NMax = P3.Tiebacks.GetUpperBound(0)
            Dim I As Integer
            For I = 0 To NMax
                ModifyUnits_Tieback(P3.Tiebacks(I), UNC, DoRound)
            Next I
        Catch ex As Exception

        End Try

        Try
            Dim NMax = P3.Slabs.GetUpperBound(0)
            Dim I As Integer
            For I = 0 To NMax
                P3.Slabs(I).ModifyUnits(UNC, DoRound)
            Next I

        Catch ex As Exception

        End Try

        Try
            ' For these list-based groups, Count - 1 is -1 when the list is empty, so the For body
            ' never runs.
            Dim NMax = P3.HydraulicStruts.Count - 1
            Dim I As Integer
            If NMax >= 0 Then
                For I = 0 To NMax
                    P3.HydraulicStruts(I).ModifyUnits(UNC, DoRound)
                Next
            End If

        Catch ex As Exception
        End Try


        Try
            ' Only this group and SoilReinforcements test for Nothing first. Elsewhere a missing
            ' collection is left to the surrounding Catch.
            If P3.HydraulicWalers IsNot Nothing Then
                Dim NMax = P3.HydraulicWalers.Count - 1
                Dim I As Integer
                For I = 0 To NMax
                    P3.HydraulicWalers(I).ModifyUnits(UNC, DoRound)
                Next
            End If

        Catch ex As Exception

        End Try
        Try
            Dim NMax = P3.Linings.Count - 1


            ' A fresh ProjectInformation reset to the target system (MyU2 + 1) gives each lining
            ' the target-unit info while the sections' own info is still in the source units.
            Dim TEMPS1 As New ProjectInformation
            ResetProjectInfo(TEMPS1, MyU2 + 1)

            Dim I As Integer

            For I = 0 To NMax
                P3.Linings(I).ModifyUnits(UNC, DoRound, TEMPS1)
            Next I

        Catch ex As Exception

        End Try

        Try
            Dim NMax = P3.Soils.Count - 1
            Dim I As Integer
            For I = 0 To NMax
                ModifyUnits_Soil(P3.Soils(I), UNC, DoRound)
            Next

        Catch ex As Exception

        End Try


        Try
            Dim NMax = P3.Borings.Count - 1
            Dim I As Integer
            For I = 0 To NMax
                ' The inner Try lets the remaining borings convert even if one of them throws.
                Try
                    P3.Borings(I).modifyunits(UNC, DoRound)
                Catch ex As Exception
                End Try

            Next
        Catch ex As Exception

        End Try

        Try
            Dim NMax = P3.Footings.Count - 1
            Dim I As Integer
            For I = 0 To NMax
                P3.Footings(I).modifyunits(UNC, DoRound)
            Next

            ' This second pass runs after every footing has been converted, so
            ' ResetDetailedSection works from footing data that is already in the new units.
            For Each F As Footing In P3.Footings
                If F.Piles Is Nothing = False Then
                    For Each F1 As FootingPile In F.Piles
                        F1.ResetDetailedSection(P3)
                    Next
                End If
            Next
        Catch ex As Exception

        End Try

        Try
            ' Only the first cost record, DEEP_COST(0), is converted, and it also receives the
            ' one-based target system.
            ModifyUnits_Cost_Data(P3.DEEP_COST(0), DoRound, UNC, MyU2 + 1)
        Catch ex As Exception
        End Try

        Try
            Dim NMax = P3.Buildings.Count - 1
            Dim I As Integer
            For I = 0 To NMax
                P3.Buildings(I).ModifyUnits(UNC, DoRound)
            Next
        Catch ex As Exception

        End Try

        Try
            Dim NMax = P3.UniformAreaSurcharges.Count - 1
            Dim I As Integer
            For I = 0 To NMax
                P3.UniformAreaSurcharges(I).ModifyUnits(UNC, DoRound)
            Next
        Catch ex As Exception

        End Try

        Try
            Dim NMax = P3.PointLoads.GetUpperBound(0)
            Dim I As Integer
            For I = 0 To NMax
                P3.PointLoads(I).Modify_Units(UNC, DoRound)
            Next
        Catch ex As Exception

        End Try

        Try
            Dim NMax = P3.SurchargeGrids.GetUpperBound(0)
            Dim I As Integer
            For I = 0 To NMax
                P3.SurchargeGrids(I).ModifyUnits(UNC, DoRound)
            Next
        Catch ex As Exception

        End Try

        Try
            Dim NMax = P3.Vehicles.GetUpperBound(0)
            Dim I As Integer
            For I = 0 To NMax
                P3.Vehicles(I).ModifyUnits(UNC, DoRound)
            Next
        Catch ex As Exception

        End Try

        Try
            For Each t In P3.TunnelSections
                If t IsNot Nothing Then t.ModifyUnits(UNC, DoRound)
            Next
        Catch ex As Exception

        End Try

        ' Unlike the groups around it, this loop has no Try. An exception here leaves the method
        ' and no later conversion runs.
        For Each Slab3D In P3.Slabs3D
            If Slab3D IsNot Nothing Then Slab3D.ModifyUnits(UNC, DoRound)
        Next

        Try
            ' The arguments are constants and do not use UNC, MyU1 or MyU2.
            MODIFY_UNITS_TEAM(2, TEAM, True, False, 1)
        Catch ex As Exception

        End Try


        Try
            Dim NMax = P3.TimberLaggingSections.GetUpperBound(0)
            Dim I As Integer
            For I = 0 To NMax
                P3.TimberLaggingSections(I).ModifyUnits(UNC, DoRound)
            Next
        Catch ex As Exception

        End Try

        Try
            Dim NMax = P3.ConcreteLaggingSections.GetUpperBound(0)
            Dim I As Integer
            For I = 0 To NMax
                P3.ConcreteLaggingSections(I).ModifyUnits(UNC, DoRound)
            Next
        Catch ex As Exception

        End Try

        Try
            ' Failures in wall conversion are shown to the user rather than dropped silently.
            ' DS(0) is passed along as the reference section.
            ModifyUnits_Wall(P3.WallSections, UNC, True, DS(0))
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Try
            Dim NMax = P3.RT_WallSections.Count - 1
            Dim I As Integer
            For I = 0 To NMax
                ModifyUnits_RetaingWall(P3.RT_WallSections(I), UNC, True)
            Next
        Catch ex As Exception

        End Try


        Try
            Dim NMax = P3.HelicalAnchors.GetUpperBound(0)
            Dim I As Integer
            For I = 0 To NMax
                P3.HelicalAnchors(I).ModifyUnits(UNC, DoRound)
            Next

        Catch ex As Exception

        End Try

        Try
            Dim NMax = P3.NonHelicalSections.Count - 1
            Dim I As Integer
            For I = 0 To NMax
                P3.NonHelicalSections(I).ModifyUnits(UNC, DoRound)
            Next
        Catch ex As Exception

        End Try

        Try
            Dim NMax = P3.WaleSections.Count - 1
            Dim I As Integer
            For I = 0 To NMax
                ModifyUnits_WaleSection(P3.WaleSections(I), UNC, DoRound)
            Next
        Catch ex As Exception

        End Try

        Try
            Dim NMax = P3.BearingPlates.Count - 1
            Dim I As Integer
            For I = 0 To NMax
                P3.BearingPlates(I).ModifyUnits(P3.BearingPlates(I), UNC, DoRound)
            Next
        Catch ex As Exception

        End Try

        Try
            ' SteelStrips, GeoGrids and Geotextiles are read from Project3D, not from the P3
            ' argument.
            Dim NMax = Project3D.SteelStrips.Count - 1
            Dim I As Integer
            For I = 0 To NMax
                Project3D.SteelStrips(I).ModifyUnits_SteelStrip(UNC, DoRound)
            Next
        Catch ex As Exception

        End Try

        Try
            Dim NMax = Project3D.GeoGrids.Count - 1
            Dim I As Integer
            For I = 0 To NMax
                Project3D.GeoGrids(I).ModifyUnits_GeoGrid(UNC, DoRound)
            Next
        Catch ex As Exception

        End Try

        Try
            Dim NMax = Project3D.Geotextiles.Count - 1
            Dim I As Integer
            For I = 0 To NMax
                Project3D.Geotextiles(I).ModifyUnits_Geotextile(UNC, DoRound)
            Next
        Catch ex As Exception

        End Try


        ' Each design section is handled in turn. GetNumberOfWalls and GetNumberOfStages are used
        ' as inclusive upper bounds, so a value of 0 still processes one wall or one stage.
        Dim NDS As Integer = DS.GetUpperBound(0)
        Dim J As Integer
        Dim K As Integer
        For J = 0 To NDS
            Dim NMaxS As Integer = DS(J).GetNumberOfWalls

            For K = 0 To NMaxS
                ' Converts the stage array and the wall definition for each wall. This loop is not
                ' in a Try, so a failure here ends the method.
                ModifyUnits_Stage(DS(J).Staging(K).S, UNC, DoRound)
                DS(J).Staging(K).MyWall.ModifyUnits(UNC, DoRound)

            Next

            Dim NMax_u As Integer

            Try

                If DS(J).GetNumberOfWalls >= 0 Then
                    NMax_u = DS(J).GetNumberOfWalls
                    Dim I As Integer
                    For I = 0 To NMax_u
                        ModifyUnits_RetaingWall(DS(J).Staging(I).RT_Wal, UNC, True)
                    Next
                End If

            Catch ex As Exception

            End Try


            ' Length-type setting: the value is scaled by UNC.L and, if DoRound, rounded to UNC.rL
            ' decimals. For example, 3 with L = 2 and rL = 1 gives 6.0.
            DS(J).FE_MeshRefineMent = DS(J).FE_MeshRefineMent * UNC.L
            If DoRound = True Then DS(J).FE_MeshRefineMent = Math.Round(DS(J).FE_MeshRefineMent, UNC.rL)
            Try
                Dim NMax = DS(J).WallElements.Count - 1
                Dim I As Integer
                For I = 0 To NMax
                    DS(J).WallElements(I).ModifyUnits(UNC, DoRound)
                Next
            Catch ex As Exception

            End Try


            Try
                Dim NMax = DS(J).Supports.Count - 1
                If NMax >= 0 Then
                    For I As Integer = 0 To NMax

                        ' Supports receive the stage count and the water-temperature flags so that
                        ' stage-dependent and temperature values are converted together.
                        ModifyUnits_Supports(DS(J).Supports(I), UNC, DoRound, DS(J).GetNumberOfStages, WaterUnitChangeN, WaterUnitsCelciusN)
                    Next
                End If

            Catch ex As Exception

            End Try


            Try

                For Each S In DS(J).SupportElements
                    S.ModifyUnits(UNC, DoRound, WaterUnitChangeN, WaterUnitsCelciusN)
                Next
            Catch ex As Exception

            End Try



            If DS(J).WaleBeams.Count <> 0 Then
                Dim NMax = DS(J).WaleBeams.Count - 1
                Dim I As Integer
                For I = 0 To NMax

                    Try
                        DS(J).WaleBeams(I).ModifyUnits(UNC, DoRound)
                    Catch ex As Exception

                    End Try

                Next
            End If


            If DS(J).SoilNails.Count <> 0 Then
                Dim NMax = DS(J).SoilNails.Count - 1
                Dim I As Integer
                For I = 0 To NMax

                    Try
                        DS(J).SoilNails(I).ModifyUnits(UNC, DoRound)
                    Catch ex As Exception

                    End Try

                Next
            End If

            ' SoilReinforcements is checked for Nothing. WaleBeams, SoilNails and SoilNailFacings
            ' are only checked for a zero Count. Each item has its own Try.
            If DS(J).SoilReinforcements IsNot Nothing Then
                Dim NMax = DS(J).SoilReinforcements.Count - 1
                Dim I As Integer
                For I = 0 To NMax

                    Try
                        DS(J).SoilReinforcements(I).ModifyUnits(UNC, DoRound)
                    Catch ex As Exception

                    End Try

                Next
            End If

            If DS(J).SoilNailFacings.Count <> 0 Then
                Dim NMax = DS(J).SoilNailFacings.Count - 1
                Dim I As Integer
                For I = 0 To NMax

                    Try
                        DS(J).SoilNailFacings(I).ModifyUnits(UNC, DoRound)
                    Catch ex As Exception

                    End Try

                Next
            End If


            Try
                Dim NMax = DS(J).Surcharges.Count - 1

                For I As Integer = 0 To NMax
                    ModifyUnits_Surcharges(DS(J).Surcharges(I), UNC, DoRound, DS(J))
                Next
            Catch ex As Exception

            End Try

            Try
                For Each Ql As LineLoad In DS(J).LineLoads
                    ModifyUnits_LineLoads(Ql, UNC, DoRound, DS(J))
                Next
            Catch ex As Exception

            End Try

            Try
                Dim NMax = DS(J).PrescribedLoads.Count - 1
                For I As Integer = 0 To NMax
                    DS(J).PrescribedLoads(I).ModifyUnits_Prescribed(UNC, DoRound)

                Next
            Catch ex As Exception

            End Try

            Try
                For Each M As MomentLoad In DS(J).MomentLoads
                    M.ModifyUnits(UNC, DoRound)
                Next
            Catch ex As Exception

            End Try


            ' Groundwater is converted per wall, first the wall-level Water and then the Water of
            ' every stage 0 to GetNumberOfStages.
            Dim NWALL = DS(J).GetNumberOfWalls
            For M As Integer = 0 To NWALL
                ModifyUnits_GroundWater(DS(J).Staging(M).Water, UNC, DoRound)
                Dim NSTAGES = DS(J).GetNumberOfStages

                For I As Integer = 0 To NSTAGES
                    ModifyUnits_GroundWaterStageData(DS(J).Staging(M).S(I).Water, UNC, DoRound)

                Next
            Next

            Try
                For Each N As SurfaceLine In DS(J).PorePressureLines
                    N.ModifyUnits(UNC, DoRound)
                Next
            Catch ex As Exception

            End Try


            NMax_u = DS(J).GetNumberOfStages

            ' Pore-pressure flow nets are converted only for stages of wall 0 where both the flow
            ' net and the stage are marked calculated. This must run before the loop further down
            ' clears IsCalculated, or no flow net would be converted.
            For I As Integer = 0 To NMax_u
                If DS(J).Staging(0).S(I).FlowNetIsCalculated = True And DS(J).Staging(0).S(I).IsCalculated = True Then
                    Try
                        ModifyUnits_FlowNet(DS(J).Staging(0).S(I).Pwp, UNC, DoRound)
                    Catch ex As Exception

                    End Try


                End If


            Next

            NMax_u = DS(J).GetNumberOfStages

            Try
                ' Wall results are kept only under Staging(0) and are converted for stages 0 to
                ' NMax_u.
                ModifyUnits_WallResults(DS(J).Staging(0).Wres, NMax_u, UNC, DoRound)
            Catch ex As Exception

            End Try

            Try
                For Each C As MaterialChange In DS(J).MAT_Changes
                    C.ModifyMyUnits(UNC, DoRound)
                Next
            Catch ex As Exception

            End Try


            Try
                Dim NMax = DS(J).SlopeSR.GetUpperBound(0)
                For I As Integer = 0 To NMax
                    ModifyUnits_SlopeSearch(DS(J).SlopeSR(I), UNC, DoRound)
                Next

            Catch ex As Exception

            End Try

            Try
                ' First the slope data held across the whole stage array, then each stage's
                ' critical slope point.
                ModifyUnits_StageSlopePoint(DS(J).Staging(0).S, UNC, DoRound)
            Catch ex As Exception

            End Try

            NMax_u = DS(J).GetNumberOfStages
            For I As Integer = 0 To NMax_u
                Try
                    ModifyUnits_SlopePoint(DS(J).Staging(0).S(I).SLPcrit, UNC, DoRound)
                Catch ex As Exception

                End Try

            Next

            ' After the conversion the section and, below, each stage of wall 0 are marked as not
            ' calculated, for both IsCalculated and SlopeStabIsCalculated.
            DS(J).IsCalculated = False



            NMax_u = DS(J).GetNumberOfStages
            For I As Integer = 0 To NMax_u
                DS(J).Staging(0).S(I).IsCalculated = False
                DS(J).Staging(0).S(I).SlopeStabIsCalculated = False
                Try
                    ModifyUnits_SlopeSurface(DS(J).Staging(0).S(I).SlopeS, UNC, DoRound)
                Catch ex0 As Exception
                End Try
            Next

            Try
                Dim NMax = DS(J).Soil_Changes.Count - 1
                If NMax >= 0 Then
                    For I As Integer = 0 To NMax
                        Try
                            ModifyUnits_SoilChange(DS(J).Soil_Changes(I), UNC, DoRound)
                        Catch ex As Exception

                        End Try

                    Next
                End If
            Catch ex As Exception

            End Try


            ' The one-based target system is stored. A value of 2 or more (MyU2 ≥ 1) selects grid
            ' spacings of 2/1; a value of 1 (MyU2 = 0) selects 10/5.
            DS(J).MyInfo.UnitSystem = MyU2 + 1
            DS(J).ProjectInfo.UnitSystem = MyU2 + 1

            If DS(J).MyInfo.UnitSystem >= 2 Then

                DS(J).GlobalXY.MajorGridY = 2.0
                DS(J).GlobalXY.MinorGridY = 1.0

                DS(J).GlobalXY.MajorGridX = 2.0
                DS(J).GlobalXY.MinorGridX = 1.0
            Else
                DS(J).GlobalXY.MajorGridY = 10
                DS(J).GlobalXY.MinorGridY = 5

                DS(J).GlobalXY.MajorGridX = 10
                DS(J).GlobalXY.MinorGridX = 5
            End If

            ' Scaled the same way as FE_MeshRefineMent. The range check on PARATIE_Mesh near the
            ' end of the method sees this converted value.
            DS(J).PARATIE_Mesh = DS(J).PARATIE_Mesh * UNC.L
            If DoRound = True Then DS(J).PARATIE_Mesh = Math.Round(DS(J).PARATIE_Mesh, UNC.rL)
            DS(J).MyInfo.UnitSystem = MyU2 + 1


            ' Both info records are converted and reset to the new system, then MyInfo is assigned
            ' ProjectInfo, so later code in this iteration reads the same info through either
            ' name.
            ModifyUnits_ProjectInfo(DS(J).MyInfo, UNC, DoRound)
            ModifyUnits_ProjectInfo(DS(J).ProjectInfo, UNC, DoRound)
            ResetProjectInfo(DS(J).MyInfo, DS(J).MyInfo.UnitSystem)
            ResetProjectInfo(DS(J).ProjectInfo, DS(J).MyInfo.UnitSystem)
            DS(J).MyInfo = DS(J).ProjectInfo


            ' The plot extents come from the reset ProjectInfo. The axis titles embed the length
            ' unit, e.g. a UnitL of "m" gives "X (m)".
            DS(J).GlobalXY.Xmin = DS(J).ProjectInfo.Left
            DS(J).GlobalXY.Xmax = DS(J).ProjectInfo.Right
            DS(J).GlobalXY.Ymax = DS(J).ProjectInfo.Top
            DS(J).GlobalXY.Ymin = DS(J).ProjectInfo.Bottom
            DS(J).GlobalXY.Xtitle = "X (" & DS(J).MyInfo.UnitL & ")"
            DS(J).GlobalXY.Ytitle = "Z (" & DS(J).MyInfo.UnitL & ")"


            ' Recheck_Stages, SetDefaultGlobal and Reset_RedesignParameters run only after
            ' ProjectInfo holds the target units. SetDefaultGlobal always uses DS(0).MyInfo,
            ' whatever J is.
            Recheck_Stages(DS(J).ProjectInfo, DS(J), P3)

            SetDefaultGlobal(DS(J).GlobalXY, DS(0).MyInfo)

            Reset_RedesignParameters(DS(J).DEEP_RED, DS(J).ProjectInfo)

            Try


                If DS(J).LayerLines.Count <> 0 Then
                    Dim NMax = DS(J).LayerLines.Count - 1
                    Dim I As Integer
                    For I = 0 To NMax
                        DS(J).LayerLines(I).ModifyUnits(UNC, DoRound)
                    Next
                End If

            Catch ex As Exception

            End Try
            Try
                If DS(J).HeelBlocks.Count <> 0 Then
                    Dim NMax = DS(J).HeelBlocks.Count - 1
                    Dim I As Integer
                    For I = 0 To NMax
                        DS(J).HeelBlocks(I).ModifyUnits(UNC, DoRound)
                    Next
                End If

            Catch ex As Exception

            End Try
            Try
                For Each T In DS(J).TunnelInstances
                    T.ModifyUnits(UNC, DoRound)
                Next
            Catch ex As Exception

            End Try

            Try
                For I As Integer = 0 To DS(J).GetNumberOfWalls
                    ' Retaining-wall paths are rebuilt only for walls with UseRT_Wall set, using
                    ' the already converted ProjectInfo and P3.
                    If DS(J).Staging(I).MyWall.UseRT_Wall = True Then Set_RT_WallPath(DS(J).Staging(I).RT_Wal, DS(J).Staging(I).MyWall, DS(J).ProjectInfo, P3)
                Next
            Catch ex As Exception

            End Try


            Try
                SoilZone.ModifyUnits(UNC, DS(J).SoilZones)
            Catch ex As Exception

            End Try
            Try
                StoneColumn.ModifyUnits(DS(J).StoneColumns, UNC, DoRound)
            Catch ex As Exception
            End Try

            DS(J).SPTC_LaggingCheckDepthIncrease = DS(J).SPTC_LaggingCheckDepthIncrease * UNC.L
            If DoRound = True Then DS(J).SPTC_LaggingCheckDepthIncrease = Math.Round(DS(J).SPTC_LaggingCheckDepthIncrease, UNC.rL)

            ' The cohesion floor is scaled by UNC.c and always rounded to UNC.rc decimals, whether
            ' or not DoRound is set.
            DS(J).FE_MinCohesion = Math.Round(DS(J).FE_MinCohesion * UNC.c, UNC.rc)

            Try
                ' Hydraulic settings take the raw source and target indexes instead of DoRound.
                DS(J).HydCalcSettings.ModifyUnits(UNC, MyU1, MyU2)
            Catch ex As Exception

            End Try

        Next

        ' Module-level wale supports and the material lists are converted once, after every
        ' section. These calls are not in a Try.
        For Each WaleSp In WaleSupports
            WaleSp.ModifyUnits(UNC, DoRound)
        Next

        ModifyUnits_Materials(P3.Concrete, UNC, DoRound)
        ModifyUnits_Materials(P3.Steel, UNC, DoRound)
        ModifyUnits_Materials(P3.RebarSteel, UNC, DoRound)
        ModifyUnits_Materials(P3.UserMat, UNC, DoRound)
        ModifyUnits_Materials(P3.Timber, UNC, DoRound)
        GFRP_Material.ModifyUnitsList(GFRP_Materials, UNC, DoRound)

        Dim NTEMP As Integer
        Dim NWALLS As Integer
        Dim W As Integer


        Try
            ' The rest of the 3D project is converted with the water-temperature flags. Errors are
            ' reported in a titled message box.
            P3.modifyunits(UNC, DoRound, WaterUnitChangeN, WaterUnitsCelciusN)
        Catch ex As Exception
            MsgBox(ex.ToString, Title:=MyProgName & ": Error converting 3D project")
        End Try
        ' GeneralInfo takes the first section's converted ProjectInfo and is then reset to the
        ' one-based target system.
        P3.GeneralInfo = DS(0).ProjectInfo
        ResetProjectInfo(P3.GeneralInfo, MyU2 + 1)

        '*******************************************************************************
        'call out each units gravity constant and density of water
        '*************************************************************************

        Dim BoolTemp1 As Boolean
        ' When AskStandardModifications is False, both flags start True, so the resets below are
        ' applied without prompting. Otherwise they stay False unless the user answers Yes.
        Dim BoolTemp2 As Boolean
        If AskStandardModifications = False Then
            BoolTemp1 = True
            BoolTemp2 = True
        End If

        ' The resets run only when converting into index 0, or out of index 0 into any other
        ' system. Conversions between two nonzero indexes skip this block.
        If MyU2 = 0 Then
            Dim S2 As String = lstr(5283)
            If AskStandardModifications = True Then
                If MsgBox(S2, MsgBoxStyle.YesNo, Reports.lstr(5282)) = MsgBoxResult.Yes Then BoolTemp1 = True
            End If

            If BoolTemp1 = True Then
                NTEMP = DS.GetUpperBound(0)
                J = 0
                Do Until J > NTEMP
                    NWALLS = DS(J).GetNumberOfWalls
                    W = 0
                    Do Until W > NWALLS
                        ' Every wall of every section gets Water.g = 62.4.
                        DS(J).Staging(W).Water.g = 62.4
                        W = W + 1
                    Loop

                    J = J + 1
                Loop
            End If

            ' Only DS(0)'s mesh size is tested, but a confirmed reset applies 0.5 to every
            ' section. For example, a converted mesh of 0.05 is outside 0.1 to 0.5 and triggers
            ' the question.
            If DS(0).PARATIE_Mesh > 0.5 Or DS(0).PARATIE_Mesh < 0.1 Then
                Dim S3 As String = lstr(5284) & vbNewLine & lstr(5285)

                If AskStandardModifications = True Then
                    If MsgBox(S3, MsgBoxStyle.YesNo, lstr(5286)) = MsgBoxResult.Yes Then BoolTemp2 = True
                End If

                If BoolTemp2 = True Then
                    NTEMP = DS.GetUpperBound(0)
                    J = 0
                    Do Until J > NTEMP
                        DS(J).PARATIE_Mesh = 0.5
                        J = J + 1
                    Loop

                End If
            End If

        ElseIf MyU1 = 0 And MyU2 >= 1 Then

            Dim S2 As String = lstr(5287)
            If AskStandardModifications = True Then
                If MsgBox(S2, MsgBoxStyle.YesNo, lstr(5286)) = MsgBoxResult.Yes Then BoolTemp1 = True
            End If
            If BoolTemp1 = True Then
                NTEMP = DS.GetUpperBound(0)
                J = 0
                Do Until J > NTEMP
                    NWALLS = DS(J).GetNumberOfWalls
                    W = 0
                    Do Until W > NWALLS
                        ' The value is 10.0 scaled by the ratio of the g factors of entries 1 and
                        ' MyU2 in the module-level UnitConvert array. For MyU2 = 1 the ratio is 1,
                        ' giving exactly 10.0.
                        DS(J).Staging(W).Water.g = 10.0 * UnitConvert(1).g / UnitConvert(MyU2).g
                        W = W + 1
                    Loop
                    J = J + 1
                Loop
            End If

            ' Here the accepted band is 0.25 to 1.0. A value outside it leads to 0.25 for all
            ' sections once confirmed, or directly if no prompt is required.
            If DS(0).PARATIE_Mesh < 0.25 Or DS(0).PARATIE_Mesh > 1.0 Then
                Dim S3 As String = lstr(5288) & vbNewLine & lstr(5285)
                If AskStandardModifications = True Then
                    If MsgBox(S3, MsgBoxStyle.YesNo, lstr(5286)) = MsgBoxResult.Yes Then BoolTemp2 = True
                End If

                If BoolTemp2 = True Then
                    NTEMP = DS.GetUpperBound(0)
                    J = 0
                    Do Until J > NTEMP
                        DS(J).PARATIE_Mesh = 0.25
                        J = J + 1
                    Loop

                End If
            End If
        End If

        ' The global optimizer options, timber sections, Su profiles and utility damage profiles
        ' are converted without a Try.
        MOD_ModelOptimizer.ModelOptimizeOptions.ModifyUnits(UNC, DoRound)
        TimberSection.ModifyUnits(P3.TimberWalerSections, UNC, DoRound)
        TimberSection.ModifyUnits(P3.TimberStrutSections, UNC, DoRound)

        For Each su In P3.SuProfiles
            su.ModifyUnits(UNC, DoRound)
        Next


        For Each DP In P3.UtilityDamageProfiles
            DP.ModifyUnits(UNC, DoRound)
        Next

        Try
            For Each UN In P3.UtilityNetworks
                UN.ModifyUnits(UNC, DoRound)
            Next
        Catch ex As Exception

        End Try

        Try
            For Each UL In P3.UtilityLines
                ' Utility lines, like the hydraulic and HDD settings, receive both unit indexes in
                ' addition to the converter.
                UL.ModifyUnits(UNC, DoRound, MyU1, MyU2)
            Next
        Catch ex As Exception

        End Try


        Try
            P3.TunnelData.ModifyUnits(UNC, DoRound, MyU2)
        Catch ex As Exception

        End Try

        Try
            For Each T In P3.TrainSections
                ' Train sections are given only the converter, with no rounding flag.
                T.ModifyUnits(UNC)
            Next
        Catch ex As Exception

        End Try


        Try
            For Each T In P3.TunnelInstallTemplates
                T.ModifyUnits(UNC, DoRound)
            Next
        Catch ex As Exception

        End Try

        ' The final HDD conversion is outside any Try, so an exception here reaches the caller
        ' after all other conversions have completed.
        P3.HDD_Settings.ModifyUnits(UNC, MyU1, MyU2)

    End Sub

End Module
End Namespace
