' Runs hydraulic-fracture analyses for drilled or jacked lines, either on one design section or
' across the whole 3D project. Result points are first laid along each line, with one
' HydFractureStageResults per active stage carrying station, bore radius, pipe radius and slope at
' every point. Later passes fill those points in: allowable pressures from the Delft
' cavity-expansion equations, drilling-fluid pressure, settlement and, on design sections,
' optional thrust, pipe-weight and bending/combined-stress results. Each holder keeps MyItemIndex
' so its results can be matched back to the line list it came from. SetMaxValues is rerun after
' every pass that changes point values, so the stored maxima reflect the latest pass.
Imports System.Math
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_MicroTunnel
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Part
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MOD_RigidFrameSolver
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_settlementPoints
Imports DEEPEX2014.MOD_strainCalculator
Imports DEEPEX2014.MODcost
Imports DEEPEX2014.MOD_ProjectCostAndCarbon_backend
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MOD_SubwayAlignment
Imports DEEPEX2014.MOD_UtilitySection
Imports DEEPEX2014.MOD_StressService
Imports DEEPEX2014.MOD_StressStrengthULS
Imports DEEPEX2014.MOD_UtilityCalculators
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MOD_XLSheight
Imports DEEPEX2014.MOD_ConcPipe
Imports DEEPEX2014.MOD_baseFiles
Imports DEEPEX2014.MOD_MicroTunnelCalculator
Imports DEEPEX2014.MOD_VoidContainer
Imports DEEPEX2014.MOD_forceAndDetails
Imports DEEPEX2014.MOD_shotCrete_Tsection
Imports DEEPEX2014.MODsoilENUM
Imports DEEPEX2014.MOD_SFEM
Imports DEEPEX2014.MOD_EmbankOnSoils
Imports DEEPEX2014.MOD_EmbankOnSoilsCalculatorsSTEP
Imports DEEPEX2014.MOD_Draw2DPlan
Imports DEEPEX2014.MOD_Draw2Dsection
Imports DEEPEX2014.MOD_StageManager
Imports DEEPEX2014.MOD_Shaft
Imports DEEPEX2014.MOD_Embossments
Imports Networker
Imports DEEPEX2014.MOD_SheetPile
Imports DEEPEX2014.MOD_donkey


Namespace DEEPEX2014
Partial Module MOD_MicroTunnelHYDcalculator

    Partial Public Class MicroTunnelHydraulicFractureCalculator


        ''' <summary>
        ''' Picks the plastic-radius factor for a soil. Mode 0 selects a per-soil-type factor from
        ''' the class settings, mode 1 uses the single user value for every soil, and any other mode
        ''' falls back to 0.5.
        ''' </summary>
        Public Function ReturnRPmaxFactor(ByRef SL As Soil) As Double


            Select Case RPmaxMode
                Case 0 'Use Delft recommendations
                    Select Case SL.SoilType
                        Case SOIL_TYPE_NAMES.SANDS
                            ReturnRPmaxFactor = RpFactorSands
                        Case SOIL_TYPE_NAMES.CLAY
                            ReturnRPmaxFactor = RpFactorClays
                        Case SOIL_TYPE_NAMES.SILTS
                            ReturnRPmaxFactor = RpFactorSilts
                        ' Compacted till shares the sands factor rather than having one of its
                        ' own.
                        Case SOIL_TYPE_NAMES.COMPACTED_TILL
                            ReturnRPmaxFactor = RpFactorSands
                        Case SOIL_TYPE_NAMES.INTERMEDIATE_GEO
                            ReturnRPmaxFactor = RpFactorIntermediateGEO
                        Case SOIL_TYPE_NAMES.ORGANIC
                            ' Organic soils get a fixed 0.5 even in mode 0, independent of the
                            ' configurable factors.
                            ReturnRPmaxFactor = 0.5
                    End Select

                Case 1 'Use specified
                    ReturnRPmaxFactor = RPfactorUser

                Case Else
                    ReturnRPmaxFactor = 0.5

            End Select

        End Function



        ''' <summary>
        ''' Returns the limiting mud pressure at a point. EQ_TYPE 0 gives the plain Delft value.
        ''' EQ_TYPE 1 takes the largest of the full Delft value, the cohesionless Delft value and a
        ''' simple u + So + c bound, so the most favourable of the three estimates is used.
        ''' </summary>
        Public Function PmaxFromEquation(ByRef SL As Soil, ByRef So As Double, ByRef MyI As ProjectInformation,
                                         ByRef G As Double, ByRef ConvertSoil As Boolean,
                                        ByRef Ro As Double,
                                        ByRef Rpmax As Double, ByRef u As Double, ByRef EQ_TYPE As Integer) As Double


            'This calculates the value of Pmax based on the lateral earth pressure 
            Select Case EQ_TYPE
                Case 0
                    PmaxFromEquation = DelftEquation(SL, So, MyI, G, ConvertSoil, Ro, Rpmax, u)
                Case 1

                    ' V1 includes the cohesion terms and V2 drops them, so with c = 0 the two are
                    ' equal.
                    Dim V1 As Double = DelftEquation(SL, So, MyI, G, ConvertSoil, Ro, Rpmax, u)
                    Dim V2 As Double = DelftEquationPmax2(SL, So, MyI, G, ConvertSoil, Ro, Rpmax, u)
                    ' V3 is pore pressure plus So plus cohesion (converted when ConvertSoil). The largest of the
                    ' three estimates governs.
                    Dim V3 As Double = u + So + If(ConvertSoil, SL.c * MyI.ConvC, SL.c)
                    ' Taking the maximum of the three means that adding cohesion can never lower
                    ' the result below the cohesionless or simple-sum estimates.
                    PmaxFromEquation = Math.Max(V1, V2)
                    PmaxFromEquation = Math.Max(PmaxFromEquation, V3)

            End Select

            Exit Function

        End Function



        ''' <summary>
        ''' Cavity-expansion limit pressure: u + A·((Ro/Rpmax)² + C)^B − c·cotφ, clamped at zero.
        ''' Example with φ = 30°, c = 0, So = 100, G = 10000, Ro = 0.5 and Rpmax = 5: A = 150, C =
        ''' 0.005, B = −1/3, (0.01 + 0.005)^(−1/3) ≈ 4.055, giving u + 608.
        ''' </summary>
        Public Function DelftEquation(ByRef SL As Soil, ByRef So As Double, ByRef MyI As ProjectInformation,
                                      ByRef G As Double, ByRef ConvertSoil As Boolean,
                                     ByRef Ro As Double,
                                     ByRef Rpmax As Double, ByRef u As Double) As Double


            Dim fric As Double = SL.FR
            Dim COHESION As Double = SL.c
            ' With ConvertSoil the stored friction angle goes through RAD before Sin/Cos, which
            ' take radians, and cohesion is scaled by ConvC. Without it, both values are used
            ' exactly as stored.
            If ConvertSoil Then
                fric = RAD(fric)
                COHESION *= MyI.ConvC


            End If

            ' A is the stress at the plastic boundary shifted by c·cotφ. The same shift is
            ' subtracted again in the return line, so the cohesion offset cancels at the cavity
            ' wall.
            Dim A As Double = So * (1 + Sin(fric)) + COHESION * Cos(fric) + COHESION * cot(fric)
            Dim C As Double = (So * Sin(fric) + COHESION * Cos(fric)) / G
            Dim B As Double = -Sin(fric) / (1 + Sin(fric))

            ' B is negative, so a larger plastic radius Rpmax makes the bracket smaller and the
            ' pressure larger. G must be nonzero because it divides C.
            DelftEquation = Math.Max(u + A * ((Ro / Rpmax) ^ 2 + C) ^ B - COHESION * cot(fric), 0.0)

            Exit Function

        End Function

        ''' <summary>
        ''' Cohesionless form of DelftEquation: same A, B and C structure with every cohesion term
        ''' removed, and also clamped at zero.
        ''' </summary>
        Public Function DelftEquationPmax2(ByRef SL As Soil, ByRef So As Double, ByRef MyI As ProjectInformation,
                                      ByRef G As Double, ByRef ConvertSoil As Boolean,
                                    ByRef Ro As Double,
                                    ByRef Rpmax As Double, ByRef u As Double) As Double


            Dim fric As Double = SL.FR
            If ConvertSoil Then
                fric = RAD(fric)
            End If

            Dim A As Double = So * (1 + Sin(fric))
            Dim C As Double = (So * Sin(fric)) / G
            Dim B As Double = -Sin(fric) / (1 + Sin(fric))

            DelftEquationPmax2 = Math.Max(u + A * ((Ro / Rpmax) ^ 2 + C) ^ B, 0.0)

            Exit Function

        End Function


        ''' <summary>
        ''' Builds empty stage results for one line on a design section. Stations are refreshed
        ''' first, then path points are generated at CalcStep spacing, then one stage result is
        ''' created per requested or active stage.
        ''' </summary>
        Public Function SetResultPointsForLine(ByRef p As SubwayAlignment, ByRef DS As DesignSection) As HYDfractureStageResultHolder

            p.SetStationXatPoints()
            SetResultPointsForLine = New HYDfractureStageResultHolder
            Dim PTlist As New List(Of Node3D)
            Dim Interv As Double = Me.CalcStep
            PTlist = p.GenerateFullPathPointListWithElevations(0, Interv, True)

            Dim UT As UtilitySection = UtilitySection.ReturnFromTag(Project3D.UtilitySections, p.UtilitySectionTag)

            ' A linked utility section overrides the line's own diameter, and the new value is
            ' written back onto the line.
            If UT IsNot Nothing Then
                p.DiameterDX = UT.BM.D
            End If
            Dim Ro As Double = (p.DiameterDX * 0.5) * DS.ProjectInfo.ConvDX
            Dim Rpipe As Double = -1

            If UT IsNot Nothing Then Ro = (UT.BM.D * 0.5) * DS.ProjectInfo.ConvDX
            ' When a drilling diameter is given, Ro becomes the bore radius and Rpipe keeps the
            ' pipe radius. Example: pipe D 0.6, drilling D 0.9 and ConvDX 1 give Rpipe 0.3 and Ro
            ' 0.45.
            If p.DiameterDXdrilling > 0 Then
                Rpipe = Ro
                Ro = (p.DiameterDXdrilling * 0.5) * DS.ProjectInfo.ConvDX
            End If
            ' A non-negative StageToPerform limits the run to that single stage, and only if the
            ' stage is active.
            If p.HYDsettings.StageToPerform >= 0 Then
                Dim i As Integer = p.HYDsettings.StageToPerform
                Dim RES As HydFractureStageResults = New HydFractureStageResults

                If p.StageManager.IsActive(i) Then
                    RES = SetStageRes(i, PTlist, Ro, Rpipe)
                    SetResultPointsForLine.RES.Add(RES)
                End If
            Else
                Dim MAXN As Integer = DS.GetNumberOfStages()

                ' The loop bound is inclusive, so stages 0 through GetNumberOfStages are tested,
                ' and only active ones get results.
                For i = 0 To MAXN
                    If p.StageManager.IsActive(i) Then
                        Dim RES As HydFractureStageResults = New HydFractureStageResults
                        RES = SetStageRes(i, PTlist, Ro, Rpipe)
                        SetResultPointsForLine.RES.Add(RES)
                    End If
                Next

            End If

            Exit Function

        End Function

        ''' <summary>
        ''' Creates one stage's result points from a node list. Each point gets a cloned node, a
        ''' cumulative station, radii and an inclination angle, and temperatures are then set on the
        ''' filled result.
        ''' </summary>
        Public Function SetStageRes(ByRef MyN As Integer, ByRef L As List(Of Node3D),
                                    Optional ByVal Ro As Double = -1,
                                    Optional ByVal Rpipe As Double = -1) As HydFractureStageResults


            SetStageRes = New HydFractureStageResults

            ' An empty node list yields Nothing instead of an empty result, so callers receive
            ' Nothing for that stage.
            If L.Count = 0 Then Return Nothing
            Dim STALIST As New List(Of Double)

            ' Stations accumulate plan distances between consecutive nodes. Example: plan gaps of
            ' 2 and 3 give stations 0, 2 and 5.
            STALIST.Add(0.0)
            For GX As Integer = 1 To L.Count - 1
                STALIST.Add(STALIST(GX - 1) + Node_DistancePlan(L(GX - 1), L(GX)))

            Next
            SetStageRes.MyN = MyN
            Dim Ix As Integer = -1
            For Each PT As Node3D In L
                Dim RP As HYDfractureResultPoint = New HYDfractureResultPoint
                RP.PT = PT.Clone
                Ix += 1
                RP.Station = STALIST(Ix)
                SetStageRes.PT.Add(RP)
            Next

            ' A positive Ro sets both radii, so Rpipe equals Ro unless a separate pipe radius
            ' follows.
            If Ro > 0 Then
                For Each RP As HYDfractureResultPoint In SetStageRes.PT
                    RP.Ro = Ro
                    RP.Rpipe = Ro
                Next


            End If

            ' A positive Rpipe then overrides only the pipe radius, leaving Ro as the bore radius.
            If Rpipe > 0 Then
                For Each RP As HYDfractureResultPoint In SetStageRes.PT
                    RP.Rpipe = Rpipe
                Next
            End If

            ' Each point takes the slope of its incoming segment. Point 0 has none, so it borrows
            ' the slope of the first segment. With a single point the angle is left unset.
            If L.Count > 1 Then
                SetStageRes.PT(0).INST.AlphaVRAD = FindAngleFromXZ(SetStageRes.PT(0).PT, SetStageRes.PT(1).PT)
                For i As Integer = 1 To SetStageRes.PT.Count - 1
                    SetStageRes.PT(i).INST.AlphaVRAD = FindAngleFromXZ(SetStageRes.PT(i - 1).PT, SetStageRes.PT(i).PT)
                Next
            End If

            SetResTemperatures(SetStageRes)

            Exit Function
        End Function

        ''' <summary>
        ''' Fills one stage's points with Delft fracture pressures from the design section's soils
        ''' and borings, then derives allowable fracture values for the stage.
        ''' </summary>
        Public Sub CalculateForHYDfractureStageResult(ByRef o As HydFractureStageResults, ByRef p As SubwayAlignment,
                                                  ByRef DS As DesignSection, ByRef P3 As Project3D_Deep,
                                                  ByRef MySoils As List(Of Soil))

            Dim SoilARR As New List(Of Soil)
            Soil.CopyArray(MySoils, SoilARR, False, False)
            ' Negative stage numbers are clamped to 0 before being used for soil codes and
            ' pressure lookups.
            o.MyN = Math.Max(o.MyN, 0)

            For Each PT As HYDfractureResultPoint In o.PT
                Dim TempUserCode As General_SoilCode = New General_SoilCode()
                ' A fresh soil code is fetched for every point, so no point reuses a code object
                ' written by an earlier call.
                DS.Return_TempUserCode(o.MyN, TempUserCode)
                CalculateHYDpressureDelftOnDesignSection(PT.PT.X, PT.PT.Z, DS, o.MyN, PT.Ro, DS.ProjectInfo, SoilARR, P3, TempUserCode, PT)
            Next
            ' SetPallowFrac runs only after every point has its pressures.
            SetPallowFrac(o)
        End Sub


        Public Sub CalculateForHYDfractureStageResultHolder(ByRef o As HYDfractureStageResultHolder, ByRef p As SubwayAlignment,
                                                  ByRef DS As DesignSection, ByRef P3 As Project3D_Deep,
                                                      ByRef MySoils As List(Of Soil))

            'SO THE AIM OF THIS SUBROUTINE IS TO CALCULATE ALL
            ' .  PHEAD_ADD -  THE DIFFERENCE between calculated StaticPressure (u) from Bore Hole and the User Inputed Headed Pressure. 
            ' .  Pmax_Normal - the Pmax under the normal force (orthogonal to the plane of the tunnel line
            ' .  Pmax_PARALLEL - the Pmax in parallel to the plane of the tunnel line
            ' .  Pmax_Service - the Continous Service Pmax obtained from 75% of the most critical value of the two above values
            'Here are VERY IMPORTANT consequences for opening and closiure of a hydraulic fracture and how the stresses change
            ' .  For Opnening THERE IS NO DIFFERNECE
            ' .  For Closure 
            '       -   The Continious service stress is obtained from est soil conditions such as "Existing Structures and Permeation" which is a result of the Opening of a HYD Fracture
            '       -   If There already exist structures, the Installation Stresses are done just like WITHOUT a HYD FRACTURE and Controlled Pressure with a "Headed Pressure" in the borehole
            '       -   The Final SErvice Stress incorportates the Shrinking of the HyD Fracture (The actual soil expansion starts to occur during Withriwal jacking ,so this is accounted for
            '           and some redistribuited compresion stress, which reduces the tension/shionearross with distance normal to the hyd frcture pane
            '                We therofore employ a LOADED ¨CONE) shape, based of a 1:1 Load Dispersion, above the actual Tunnel extradose
            Dim FirstStage As Integer
            ' The first active stage is searched up to the last stage number. A negative result
            ' means no stage qualifies, which skips the drilling-pressure step below.
            Dim LastStage As Integer = DS.GetNumberOfStages
            FirstStage = p.ReturnFirstActiveStage(LastStage)

            For Each RES As HydFractureStageResults In o.RES
                CalculateForHYDfractureStageResult(RES, p, DS, P3, MySoils)
                ' Drilling-fluid and minimum drilling pressures are computed only for the first
                ' active stage. Later stages get fracture pressures and settlement only.
                If RES.MyN = FirstStage And FirstStage >= 0 Then
                    CalculateDrillFluidPressure(RES, p, DS.ProjectInfo, DS.Water(0).g * DS.ProjectInfo.ConvG)
                    CalculateMinDrillingPressures(RES, DS.ProjectInfo, p)

                End If
                ' Settlement and the max-value refresh run for every stage, after that stage's
                ' pressures are in place.
                PerformSettlement2D(RES, DS, MySoils, P3, p)
                RES.SetMaxValues()

            Next
        End Sub
        ''' <summary>
        ''' Top-level run for a design section. It rebuilds DS.HydFractureRES from scratch, then
        ''' fills it in fixed passes: points, optional FE results, pressures, optional thrusts and
        ''' optional stresses. Each pass reads values written by the earlier ones.
        ''' </summary>
        Public Sub CalculateForHYDfractureForAllLinesOnDS(ByRef DS As DesignSection, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep, ByRef DS_Index As Integer)
            DS.HydFractureRES = New List(Of HYDfractureStageResultHolder)
            ' With no lines, the method leaves an empty result list rather than stale results.
            If DS.HydFractureLines Is Nothing Then Exit Sub
            If DS.HydFractureLines.Count = 0 Then Exit Sub

            For IX As Integer = 0 To DS.HydFractureLines.Count - 1
                Dim TT As SubwayAlignment = DS.HydFractureLines(IX)
                If TT.HYDsettings.PerformHYDanalysis Then

                    Dim RES As HYDfractureStageResultHolder = SetResultPointsForLine(TT, DS)
                    ' IX is the position in HydFractureLines, including lines skipped by the
                    ' PerformHYDanalysis check. Every later lookup of the source line uses this
                    ' index.
                    RES.MyItemIndex = IX
                    RES.ItemName = DS.HydFractureLines(IX).Name

                    DS.HydFractureRES.Add(RES)
                End If
            Next
            ' FE results are attached before the pressure pass, so they are already present when
            ' the holders are calculated.
            If DS.UseFE Then
                SetFEM2D_HDDresults(DS.HydFractureRES, DS, DS_Index)

            End If

            For Each RES As HYDfractureStageResultHolder In DS.HydFractureRES

                CalculateForHYDfractureStageResultHolder(RES, DS.HydFractureLines(RES.MyItemIndex), DS, P3, MySoils)


            Next
            ' Thrust pass. Soils are copied once with CopyArray, and a reset soil code plus
            ' UndrainedMode 0 are shared by every line and stage.
            If ThrustCalcMode > 0 Then
                Dim SoilARR As New List(Of Soil)
                Soil.CopyArray(MySoils, SoilARR, False, False)
                Dim UndrainedMode As Integer = 0
                Dim TempUserCode As New General_SoilCode()
                Reset_SoilCode(TempUserCode)
                For Each RES As HYDfractureStageResultHolder In DS.HydFractureRES
                    Dim MYTU As SubwayAlignment = DS.HydFractureLines(RES.MyItemIndex)
                    Dim FIRSTSTAGE As Integer = MYTU.ReturnFirstActiveStage(DS.GetNumberOfStages)
                    For Each ST As HydFractureStageResults In RES.RES
                        CalculateThrustsForDS(DS, ST.MyN, SoilARR, P3, ST, TempUserCode, UndrainedMode, MYTU)
                        ' PushPull is true when the line does not start from minimum X, matching
                        ' the marching direction used in CalculateDrillFluidPressure.
                        Dim PushPull As Boolean = Not MYTU.HYDsettings.StartsFromMinX
                        If PipeWeightMethod > 0 Then
                            SetPipeWeightAndUpliftsEtc(ST, MYTU, P3)

                        End If
                        ' Push/pull thrust, like drilling pressure, is evaluated only on the
                        ' line's first active stage.
                        If ST.MyN = FIRSTSTAGE And FIRSTSTAGE >= 0 Then
                            CalculatePushPullThrust(ST, P3.GeneralInfo, PushPull)

                        End If
                        ST.SetMaxValues()

                    Next
                Next
            End If


            ' Stress pass, run after thrusts so bending and combined stresses can read the thrust
            ' and weight values already stored on the points.
            If InstallationStressCalculation > 0 Then

                For Each RES As HYDfractureStageResultHolder In DS.HydFractureRES
                    Dim MYTU As SubwayAlignment = DS.HydFractureLines(RES.MyItemIndex)
                    For Each ST As HydFractureStageResults In RES.RES
                        PerformBendingAnalysis(ST, P3.GeneralInfo, P3, MYTU)

                        ' With FE enabled, the FE bending analysis runs after the standard one on
                        ' the same stage result.
                        If DS.UseFE Then
                            PerformBendingAnalysis_FEM2D(ST, DS.ProjectInfo, P3, MYTU)

                        End If
                        PerformCombinedStressAnalysis(ST, P3.GeneralInfo, MYTU, P3, DS.GetNumberOfStages(), False)
                        ST.SetMaxValues()
                    Next
                Next

            End If


        End Sub
        ''' <summary>
        ''' Sets side resistance and related values at every point of one stage. Each point uses the
        ''' boring found at its X, the effective vertical stress and the local ground elevation.
        ''' </summary>
        Public Sub CalculateThrustsForDS(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef SL As List(Of Soil), ByRef P3 As Project3D_Deep, ByRef o As HydFractureStageResults, ByRef tempUserCode As General_SoilCode, ByRef UndrainedMode As Integer, ByRef p As SubwayAlignment)
            Dim DS0 As DesignSection = P3.DesignSections(0)
            ' Groundwater unit weight comes from the first design section of the project and is
            ' passed on without ConvG scaling.
            Dim gw As Double = DS0.Water(0).g
            Dim BM As SteelBeam = GetSteelBeamFromSubwayAlignment(p, P3)

            ' In mode 2, curve radii and pipe weight are set on the points before the per-point
            ' resistance loop runs.
            If Me.ThrustCalcMode = 2 Then

                SetCurveRadiusValues(o, P3.GeneralInfo, P3, p)
                SetPipeWeightAndUpliftsEtc(o, p, P3)
            End If
            For Each OP As HYDfractureResultPoint In o.PT


                Dim lp0 As Double = 0.0
                Dim BR As Boring = DS.BoringAtX(OP.PT.X, MyN, SL, P3.Borings, P3, True)
                Dim DSU As Double = 0.0
                ' SVE_DS fills DSU by reference along with returning the effective vertical stress
                ' at the point.
                Dim SVEU As Double = DS.SVE_DS(MyN, OP.PT.X,
                                           OP.PT.Z, BR, True, SL, DS, False, tempUserCode, False, P3.Slabs, P3, DSU)
                Dim SVE As Double = 0.5
                OP.ELground = Y_SurfaceGeneral(MyN, OP.PT.X, DS, P3)
                ' lp0 is always passed as 0 from this loop.
                SetResPointSideResETC(BR, OP.ELW, lp0, OP.Ro, P3.GeneralInfo, SL, gw, UndrainedMode, OP, BM)

            Next

        End Sub


        ''' <summary>
        ''' Marches drilling-fluid pressure along the points, starting from the entry end with the
        ''' head pressure and adding hydrostatic fluid weight for each drop in Z.
        ''' </summary>
        Public Sub CalculateDrillFluidPressure(ByRef o As HydFractureStageResults, ByRef p As SubwayAlignment, ByRef MyI As ProjectInformation, ByRef gw As Double)

            Dim i2 As Integer = 1
            Dim i0 As Integer = 1
            Dim i1 As Integer = o.PT.Count - 1

            ' A line that does not start from minimum X is walked backwards, from the last point
            ' down to index 0.
            If Not p.HYDsettings.StartsFromMinX Then
                i0 = o.PT.Count - 2
                i1 = 0
                i2 = -1
            End If
            Dim P_HD As Double = p.HYDsettings.HeadPressure
            ' In imperial units the head pressure is multiplied by 0.144 before use.
            If MyI.UnitSystem = UNIT_SYSTEM_TYPE.IMPERIAL Then
                P_HD *= 0.144


            End If
            Dim u As Double = 0.0
            Dim i As Integer = 0
            If Not p.HYDsettings.StartsFromMinX Then
                i = o.PT.Count - 1


            End If

            ' The entry point holds exactly the head pressure. With a single point the loop never
            ' runs.
            o.PT(i).uFluid = P_HD
            u = o.PT(i).PT.Z

            ' Fluid unit weight is the water unit weight times FluidDensityFactor.
            Dim gFRACTM As Double = gw * Me.FluidDensityFactor

            For iX As Integer = i0 To i1 Step i2
                i = iX - i2
                ' Each point's pressure equals the previous point's pressure plus (previous Z − Z)
                ' × fluid weight. Example: head 50, fluid weight 12 and a 2 drop give 74. A rising
                ' point lowers the pressure.
                o.PT(iX).uFluid = o.PT(i).uFluid + (o.PT(i).PT.Z - o.PT(iX).PT.Z) * gFRACTM
            Next
        End Sub
        ''' <summary>
        ''' Project-wide counterpart of the design-section run. Every utility line flagged for
        ''' analysis gets points and pressures, with all lines sharing one soil list copied with
        ''' CopyArray from the project's soils.
        ''' </summary>
        Public Sub CalculateForHYDfractureProject3D(ByRef P3 As Project3D_Deep)


            P3.HDD_FractureResults = New List(Of HYDfractureStageResultHolder)
            Dim IX As Integer = -1
            Dim SL As List(Of Soil)
            SL = New List(Of Soil)
            MODsoils.Soil.CopyArray(P3.Soils, SL, False, False)
            For Each TT As SubwayAlignment In P3.UtilityLines
                ' IX advances for every utility line, analysed or not, so MyItemIndex indexes
                ' P3.UtilityLines directly.
                IX += 1

                If TT.HYDsettings.PerformHYDanalysis Then
                    Dim RES As New HYDfractureStageResultHolder
                    RES = SetResultPointsForLineP3(TT, P3)
                    If RES IsNot Nothing Then
                        RES.MyItemIndex = IX
                        RES.ItemName = TT.Name

                        P3.HDD_FractureResults.Add(RES)
                    End If


                End If
            Next


            For Each RES As HYDfractureStageResultHolder In P3.HDD_FractureResults
                CalculateForHYDfractureStageResultHolderProject3D(RES, P3.UtilityLines(RES.MyItemIndex), P3, SL)

            Next


        End Sub
        ''' <summary>
        ''' Builds stage results for a project line. Path points are densified so no segment exceeds
        ''' CalcStep, then radii and stages are handled as in SetResultPointsForLine.
        ''' </summary>
        Public Function SetResultPointsForLineP3(ByRef p As SubwayAlignment, ByRef P3 As Project3D_Deep) As HYDfractureStageResultHolder

            p.SetStationXatPoints()

            SetResultPointsForLineP3 = New HYDfractureStageResultHolder
            Dim PTlist As New List(Of Node3D)
            PTlist = p.GenerateFullPathPointListWithElevations(0)

            If PTlist.Count > 1 Then


                ' Segments are walked from the end backwards, so insertions never shift the
                ' indices still to be visited.
                For iX As Integer = PTlist.Count - 2 To 0 Step -1
                    Dim d As Double = Node_Distance(PTlist(iX), PTlist(iX + 1))
                    If d > CalcStep Then
                        Dim P1 As Node3D = PTlist(iX).Clone
                        Dim P2 As Node3D = PTlist(iX + 1).Clone

                        ' Counts = CInt(d/CalcStep + 1). Example: d = 2.5 and CalcStep = 1 give
                        ' CInt(3.5) = 4 sub-segments of 0.625 each, so three nodes are inserted.
                        Dim Counts As Integer = CInt((d / CalcStep) + 1.0)
                        Dim d0 As Double = d / Counts
                        For jX As Integer = Counts - 1 To 1 Step -1
                            Dim NY As New Node3D
                            Dim d1 As Double = d * jX / Counts
                            If Find_NodeBetweenNodes3DFull(P1, P2, d1, NY, True) Then
                                ' Nodes are inserted at the same index in descending distance,
                                ' which leaves them in ascending order between P1 and P2.
                                PTlist.Insert(iX + 1, NY)
                            End If

                        Next

                    End If

                Next

            End If

            Dim UT As UtilitySection = UtilitySection.ReturnFromTag(P3.UtilitySections, p.UtilitySectionTag)

            If UT IsNot Nothing Then
                p.DiameterDX = UT.BM.D
            End If


            ' Unlike the design-section version, this uses the project's ConvDX. Ro becomes the
            ' bore radius when a drilling diameter is given.
            Dim Ro As Double = (p.DiameterDX * 0.5) * P3.GeneralInfo.ConvDX
            Dim Rpipe As Double = -1

            If p.DiameterDXdrilling > 0 Then
                Rpipe = Ro
                Ro = (p.DiameterDXdrilling * 0.5) * P3.GeneralInfo.ConvDX
            End If
            If p.HYDsettings.StageToPerform >= 0 Then
                Dim i As Integer = p.HYDsettings.StageToPerform
                Dim RES As HydFractureStageResults = New HydFractureStageResults

                If p.StageManager.IsActive(i) Then
                    RES = SetStageRes(i, PTlist, Ro, Rpipe)
                    SetResultPointsForLineP3.RES.Add(RES)
                End If
            Else
                ' Without a fixed stage, stages 0 through the project maximum are checked
                ' inclusively, and each active one gets a result.
                Dim MAXN As Integer = GEN3D_MaxNoOfStages(P3, False)

                For i = 0 To MAXN
                    If p.StageManager.IsActive(i) Then
                        Dim RES As HydFractureStageResults = New HydFractureStageResults
                        RES = SetStageRes(i, PTlist, Ro, Rpipe)
                        SetResultPointsForLineP3.RES.Add(RES)
                    End If
                Next

            End If

            Exit Function

        End Function

        ''' <summary>
        ''' Calculates every stage of a project line: fracture pressures, drilling-fluid pressure,
        ''' minimum drilling pressures, 3D settlement and the max-value refresh, in that order.
        ''' </summary>
        Public Sub CalculateForHYDfractureStageResultHolderProject3D(ByRef o As HYDfractureStageResultHolder, ByRef p As SubwayAlignment,
                                                ByRef P3 As Project3D_Deep,
                                                    ByRef MySoils As List(Of Soil))

            Dim DS0 As DesignSection = P3.DesignSections(0)
            ' Fluid unit weight here is scaled by ConvG, taken from the first design section's
            ' water.
            Dim gw As Double = DS0.Water(0).g * P3.GeneralInfo.ConvG

            ' Unlike the design-section path, drilling pressures are computed for every stage, not
            ' only the first active one.
            For Each RES As HydFractureStageResults In o.RES
                CalculateForHYDfractureStageResultP3(RES, p, P3, MySoils)
                CalculateDrillFluidPressure(RES, p, P3.GeneralInfo, gw)
                CalculateMinDrillingPressures(RES, P3.GeneralInfo, p)       'This sects the Pmax_Hydraulic parameter for the HDD to be used to the Uneven Weight and Resisting weight 
                PerformSettlement3D(RES, MySoils, P3, p)
                RES.SetMaxValues()

            Next
        End Sub

    End Class


End Module
End Namespace
