' Computes hydraulic fracture pressures and installation forces for a pipe or tunnel along an
' alignment for one construction stage. CalculateForHYDfractureStageResultP3 drives the work. It
' first prepares shared inputs: the radius, the steel section, curve radii and section weights.
' Then, for each result point, it computes fracture pressure, surcharge, allowable pressure and,
' when ThrustCalcMode is positive, soil side resistances and torque. Afterwards it accumulates
' push or pull thrust along the chain of points and runs the bending and combined stress analyses.
' Later steps read fields that earlier steps write on each point's INST, so the call order
' matters.
Namespace DEEPEX2014
Partial Module MOD_MicroTunnelHYDcalculator

    Partial Public Class MicroTunnelHydraulicFractureCalculator

        '---------------------------------------------------------------------------------------------------

        Public Sub CalculateForHYDfractureStageResultP3(ByRef o As HydFractureStageResults, ByRef p As MOD_SubwayAlignment.SubwayAlignment, ByRef P3 As Project3D_Deep, ByRef MySoils As List(Of Soil))
            '-------------------------------------------------- COPY SOILS  -----------------------------------------------------    
            Dim ORIGsoils As List(Of Soil) = New List(Of Soil)
            ' Two separate copies of the soil list are made. ERRsoils is the list handed to the
            ' side-resistance routine, while the Delft fracture calculation receives MySoils
            ' directly.
            Dim ERRsoils As List(Of Soil) = New List(Of Soil)
            Soil.CopyArray(MySoils, ORIGsoils, False, False)
            Soil.CopyArray(MySoils, ERRsoils, False, False)

            '-------------------------------------------------- PREPARE NECESSARY GENERAL DATA -----------------------------------------------------
            o.MyN = Math.Max(o.MyN, 0)
            ' The soil code of design section 0 is loaded into tempUserCode, which each point's
            ' surcharge calculation uses.
            Dim tempUserCode As New General_SoilCode
            Dim DS As DesignSection = P3.DesignSections(0)
            DS.Return_TempUserCode(0, tempUserCode)
            Dim gw As Double = P3.DesignSections(0).Water(0).g 'See if we need to multiply by the g's (if so convert to [Pound/ft3] - [g]= 62.43
            ' Ro is the pipe radius in project length units: half of DiameterDX scaled by ConvDX.
            ' For example, DiameterDX 48 with ConvDX 1/12 gives 2.
            Dim Ro As Double = p.DiameterDX * P3.GeneralInfo.ConvDX * 0.5
            Dim SECIndx As Integer = 0
            Dim sb As SteelBeam = GetSteelBeamFromSubwayAlignment(p, P3)
            ' Curve radii and section weights must be set before the point loop, because
            ' SideResistanceIndustryBasicMethod reads INST.CurveRadius and INST.sectionWeight.
            SetCurveRadiusValues(o, P3.GeneralInfo, P3, p)    'Curve radius for every node
            SetPipeWeightAndUpliftsEtc(o, p, P3)
            Dim MyNMAX As Integer = P3.MaxNumberOfStages()
            ' Thrust accumulation below runs only when the current stage equals the alignment's
            ' first active stage, searched up to MyNMAX.
            Dim MyFirstStage As Integer = p.ReturnFirstActiveStage(MyNMAX)
            '-------------------------------------------------- CALCULATE FOR EVERY INSTALLATION POINT FOR THE STAGE P3.N-----------------------------------------------------
            For Each RES As HYDfractureResultPoint In o.PT
                '-------------------------------------------------- PREPARE NECESSARY LOCAL DATA -----------------------------------------------------
                Dim B As Boring = P3.GetBoringAtFEM3D(RES.PT.X, RES.PT.Y, o.MyN)
                Dim WaterELEVATION As Double = P3.GetWaterElevation(RES.PT.X, RES.PT.Y, o.MyN, P3.DesignSections(0))
                ' Hydrostatic pressure at the pipe axis is gw times the depth below the water
                ' table, and zero when the point lies above it. With gw 62.4 and water 10 units
                ' above Z, this is 624 before ConvG scaling.
                Dim SvepHYD As Double = gw * Math.Max(0, WaterELEVATION - RES.PT.Z) * P3.GeneralInfo.ConvG
                Dim Svep As Double = 0

                RES.ELground = B.MyLayers(1).EL
                ' Ground elevation is taken from the project surface at the point's plan position
                ' and stage, and the boring is then adjusted to that elevation before any stress
                ' is computed on it.
                RES.ELground = P3.GetSurfaceElevation(RES.PT.X, RES.PT.Y, o.MyN)
                B.AdjustBoringForSurfaceElevation(RES.ELground)
                RES.ELW = WaterELEVATION
                '-------------------------------------------------- CALCULATE -----------------------------------------------------
                Call CalculateHYDpressureDelftOnBoring(B, RES.PT.Z, WaterELEVATION, SvepHYD, 0, Ro, P3.GeneralInfo, MySoils, gw, SECIndx, RES)
                ' Stores the surcharge stress for this point in INST.q, with 0.25 passed as the v
                ' argument.
                Call SetSurcharges3D(RES, o.MyN, tempUserCode, 0.25, P3)
                ' SetPallowFrac walks every point of o, not only RES, so each pass rewrites pALLOW
                ' from whatever pMAX values the points hold at that moment.
                Call SetPallowFrac(o)
                If ThrustCalcMode > 0 Then
                    ' Svep is still zero here, so no extra surcharge is added to the vertical
                    ' stresses used for side resistance.
                    Call SetResPointSideResETC(B, WaterELEVATION, Svep, Ro, P3.GeneralInfo, ERRsoils, gw, SECIndx, RES, sb)
                End If
            Next
            '-------------------------------------------------- IF INSTALLATION FORCES ARE CALCULATED AND IT IS THE LAST STAGE -----------------------------------------------------
            If ThrustCalcMode > 0 Then
                ' The value passed to CalculatePushPullThrust as FromStart is the negation of
                ' StartsFromMinX.
                Dim StartingAtLastNode As Boolean = Not p.HYDsettings.StartsFromMinX
                ' Section weights are refreshed before thrust accumulation reads sectionWeight for
                ' the weight-adder term.
                If PipeWeightMethod > 0 Then Call SetPipeWeightAndUpliftsEtc(o, p, P3)
                If MyFirstStage = o.MyN Then CalculatePushPullThrust(o, P3.GeneralInfo, StartingAtLastNode)
            End If
            '-------------------------------------------------- BENDING AND COMBINED STRESSES -----------------------------------------------------
            If InstallationStressCalculation > 0 Then
                Call PerformBendingAnalysis(o, P3.GeneralInfo, P3, p)
                Call PerformCombinedStressAnalysis(o, P3.GeneralInfo, p, P3, MyNMAX, False)
            End If
        End Sub

        ''' <summary>
        ''' Stores in pt.INST.q the surcharge-induced stress at the point's 3D coordinates for stage
        ''' MyN, computed by DeepCalculator from the given soil code and v. The mode variable is
        ''' only passed through.
        ''' </summary>
        Public Sub SetSurcharges3D(ByRef pt As HYDfractureResultPoint, ByRef MyN As Integer, ByRef tempUserCode As General_SoilCode, ByRef v As Double, ByRef P3 As Project3D_Deep)
            Dim mode As Double
            With pt.INST
                .q = MOD_DeepCalculator.DeepCalculator.Calculate_SZ3D_AtPointQuickProject3D(MyN, pt.PT.X, pt.PT.Y, pt.PT.Z, v, tempUserCode, mode, P3)
            End With
        End Sub
        ''' <summary>
        ''' Sets each point's allowable pressure as pMAX divided by the factor of safety FS. For
        ''' example, pMAX 30 with FS 1.5 gives 20.
        ''' </summary>
        Public Sub SetPallowFrac(ByRef r As HydFractureStageResults)
            For Each P As HYDfractureResultPoint In r.PT
                P.pALLOW = P.pMAX / FS
            Next
        End Sub

        ''' <summary>
        ''' Builds the soil sample points around the pipe cross section for one result point, with
        ''' effective vertical stress, soil and Ko at each. It then derives the side resistances and
        ''' finally the torque and total side resistance from those samples.
        ''' </summary>
        Public Sub SetResPointSideResETC(ByRef B As Boring, ByRef ELW As Double, ByRef q As Double, ByRef Ro As Double, ByRef MyI As ProjectInformation, ByRef SL As List(Of Soil), ByRef gw As Double, UndrainedMode As Integer, ByRef RES As HYDfractureResultPoint, ByRef sb As SteelBeam)
            '-------------------------------------------------- PREPARE NECESSARY DATA -----------------------------------------------------
            RES.INST.PTS = New List(Of HDDinstallResultSoilPoint)
            Dim ELlist As New List(Of Double)
            Dim ELnodes As New List(Of Integer)

            '-------------------------------------------------- FIND SOIL LAYERS ON CROSS SECTION OF THE PIPE IF APPROPRIATE -----------------------------------------------------
            Select Case PointMode
                ' PointMode 0 samples only the pipe axis, and PointMode 1 samples crown, axis and
                ' invert. Any other value leaves the list empty, so no soil points are created and
                ' CalculateTorquesPushEtc leaves torque and side resistance at zero.
                Case 0
                    ELlist.Add(RES.PT.Z)
                    ELnodes.Add(0)
                Case 1
                    'the points are taken at +Ro first, then at the center and finally at -Ro
                    ELlist.Add(RES.PT.Z + Ro)
                    ELnodes.Add(1)
                    ELlist.Add(RES.PT.Z)
                    ELnodes.Add(0)
                    ELlist.Add(RES.PT.Z - Ro)
                    ELnodes.Add(2)
            End Select

            '-------------------------------------------------- CALCULATE SOIL RESPONSES AT CROSS SECTION OF THE PIPE-----------------------------------------------------
            Dim j As Integer = -1
            For Each el As Double In ELlist 'We added the R since now we have got top of the tube (not the centerline)
                j = j + 1
                Dim sp As New HDDinstallResultSoilPoint
                sp.Location = ELnodes(j) 'this will flag whether you are in the middle (0) or top (1) or bottom (2)
                ' This is the hydrostatic pressure at this sample elevation, not at the axis, so
                ' crown and invert samples get their own pore pressure.
                Dim SVEP As Double = Math.Max(ELW - el, 0) * gw * MyI.ConvG
                ' The surcharge q is added on top of the effective vertical stress integrated
                ' through the boring.
                sp.sve = SVE_BASE_BORING(el, ELW, SVEP, B, True, SL, MyI, gw) + q
                Dim Slayer As Integer = B.LayerIndexAtEL(el)
                ' When the layer index is not positive, the sample keeps its default soil and Ko,
                ' so later resistances use those defaults.
                If Slayer > 0 Then
                    ' The soil is copied into sp.SL, so the undrained adjustment changes only this
                    ' sample and not the shared list SL.
                    SL(B.MyLayers(Slayer).LayerIndx).CopyTo(sp.SL, False, False)
                    Call AdjustSoilForUndrainedState(UndrainedMode, sp.SL, sp.SL)
                    sp.Ko = B.MyLayers(Slayer).Ko
                End If
                RES.INST.PTS.Add(sp)
            Next
            ' Side resistances must be filled before CalculateTorquesPushEtc, which reads
            ' sideResistanceTop and sideResistanceCenter from every sample.
            Call SetResPointSideResistances(RES, MyI, ThrustCalcMode, sb)
            Call CalculateTorquesPushEtc(RES)
        End Sub


        ''' <summary>
        ''' Fills Pe, sideResistanceTop and sideResistanceCenter for each soil sample of RES. The
        ''' thrust mode selects the formula, and TopArchingMode selects rigid or arching behaviour.
        ''' Samples are left unchanged for thrust modes other than 0, 1 and 2.
        ''' </summary>
        Public Sub SetResPointSideResistances(ByRef RES As HYDfractureResultPoint, ByRef MyI As ProjectInformation, ByRef MyThrustMode As Integer, ByRef sb As SteelBeam)
            '----------------------------------------------------- THIS IS THE ROUTINE THAT SETS THE SIDE RESISTANCES   -----------------------------------------------------
            Dim ALPHA As Double = 1.0
            ' Adhesion is applied in full unless AdhesionMode is 1, in which case AdhesionPercent
            ' scales it. DELTA scales the soil friction term in every formula below.
            If AdhesionMode = 1 Then ALPHA = AdhesionPercent / 100
            Dim DELTA As Double = DeltaPercent / 100 'hopefully it is in % (OR THIS IS A USER DEFINED THING)
            '----------------------------------------------------- FOR JACKING MODES -----------------------------------------------------
            Select Case MyThrustMode
                Case 0, 1 'push mean, pull max

                    Select Case TopArchingMode

                        Case 0 'Rigid
                            For Each sp As HDDinstallResultSoilPoint In RES.INST.PTS
                                sp.Pe = sp.sve
                                ' For the rigid case, the center resistance is adhesion plus
                                ' friction on the horizontal stress sve*Ko. For example, c 0, sve
                                ' 10, DELTA 0.5, friction angle 30 degrees and Ko 0.5 give
                                ' 10*0.5*0.577*0.5 = 1.44.
                                sp.sideResistanceCenter = MyI.ConvC * sp.SL.c * ALPHA + sp.sve * DELTA * Math.Tan(RAD(sp.SL.FR)) * sp.Ko
                                ' The top resistance uses friction on the full vertical stress
                                ' plus a Ko term scaled by the absolute sine of AlphaVRAD. It is
                                ' therefore always at least the center value when Ko is not above
                                ' 1 and the inputs are non-negative.
                                sp.sideResistanceTop = MyI.ConvC * sp.SL.c * ALPHA + sp.sve * DELTA * Math.Tan(RAD(sp.SL.FR)) + sp.sve * DELTA * Math.Abs(Math.Sin(RES.INST.AlphaVRAD)) * sp.Ko
                            Next
                        Case 1 'Flexible (slip)
                            For Each sp As HDDinstallResultSoilPoint In RES.INST.PTS
                                'Arching according to Rankine theory considering that the top cannot have displacement outwards
                                'when the side of the tube has no displacement
                                Dim Delta0 As Double = ASTM_F1962_kArching(sp.SL, RES.ELground - RES.PT.Z + RES.Rpipe, DELTA, MyI, 2 * RES.Rpipe)
                                ' With arching, Pe and both resistances scale sve by the arching
                                ' factor alone. No Ko enters, and the friction angle enters only
                                ' inside the factor.
                                sp.Pe = Delta0 * sp.sve
                                sp.sideResistanceCenter = MyI.ConvC * sp.SL.c * ALPHA + sp.sve * Delta0
                                sp.sideResistanceTop = MyI.ConvC * sp.SL.c * ALPHA + sp.sve * Delta0
                            Next
                    End Select
                    '----------------------------------------------------- FOR PULLBACK MODES -----------------------------------------------------
                Case 2
                    For Each sp As HDDinstallResultSoilPoint In RES.INST.PTS
                        Select Case TopArchingMode
                            Case 0 'Rigid
                                ' In the rigid case, Pe is the mean of vertical stress and
                                ' horizontal stress Ko*sve. For example, sve 10 and Ko 0.5 give
                                ' 7.5.
                                sp.Pe = 0.5 * (sp.sve * (1 + sp.Ko))
                            Case 1 ' Flexible (slip)
                                Dim Delta0 As Double = ASTM_F1962_kArching(sp.SL, RES.ELground - RES.PT.Z + RES.Rpipe, DELTA, MyI, 2 * RES.Rpipe)
                                sp.Pe = Delta0 * sp.sve
                        End Select
                        ' For pullback, resistance comes from the pipe-level method using Pe. The
                        ' same value is stored for top and center, so the torque weighting has no
                        ' effect on the split.
                        sp.sideResistanceTop = SideResistanceIndustryBasicMethod(RES, sb, MyI, sp.Pe)
                        sp.sideResistanceCenter = sp.sideResistanceTop
                    Next
            End Select
        End Sub
        ''' <summary>
        ''' Returns the arching reduction factor from the friction angle, cover depth, delta ratio
        ''' and pipe diameter. It returns 0 for non-positive cover.
        ''' </summary>
        Public Function ASTM_F1962_kArching(ByRef sl As Soil, ByRef Hcover As Double, ByRef deltaP As Double, ByRef MyI As ProjectInformation, ByRef Dpipe As Double) As Double 'assumption is kM=ka;e=dP;Dsoil =Dp;Hcover>=1.1DP
            'See ASTM F1962
            If Hcover <= 0 Then Return 0
            Dim RFRrad As Double = RAD(sl.FR)
            Dim De As Double = Dpipe
            Dim kArching As Double
            Dim Kaul As Double = Rankine_Ka(RFRrad)
            ' PeTOP is the mobilized friction angle, atan(deltaP*tan φ). A deltaP of 1 leaves φ
            ' unchanged.
            Dim PeTOP As Double = Math.Atan(deltaP * Math.Tan(RFRrad))
            Dim Mrank As Double = -2 * Kaul * Hcover / De * Math.Tan(PeTOP / 2)
            ' The factor is (1 - e^M) / (-M), where M = -2*Ka*H/D*tan(PeTOP/2). For example, Ka
            ' 0.33, H/D 3 and tan 0.2 give M = -0.396 and a factor of (1 - 0.673)/0.396 = 0.826.
            kArching = (1 - Math.Exp(Mrank)) / (2 * (Kaul * Hcover / De) * Math.Tan(PeTOP / 2))
            Return kArching

        End Function
        ''' <summary>
        ''' Converts the sampled side resistances into a total side resistance per unit length
        ''' around the pipe perimeter and the matching torque. Both are reset to zero first, so any
        ''' sample count other than 1 or 3 yields zeros.
        ''' </summary>
        Public Sub CalculateTorquesPushEtc(ByRef RES As HYDfractureResultPoint)
            RES.INST.TORQUE = 0
            RES.INST.SideResistance = 0
            If RES.INST.PTS.Count = 0 Then Exit Sub
            If RES.INST.PTS Is Nothing Then Exit Sub
            '-------------------------------------------------- PREPARE NECESSARY DATA -----------------------------------------------------
            Dim TOPS As New List(Of Double)
            Dim BOTSTOPS As New List(Of Double)
            Dim WEIGHTS As New List(Of Double)
            Dim MyIND As New List(Of Integer)

            '-------------------------------------------------- SET THE SIDE RESISTANCE CONTRIBUTION  -----------------------------------------------------
            If RES.INST.PTS.Count = 1 Then
                TOPS.Add(2.0)
                BOTSTOPS.Add(0.0)
                WEIGHTS.Add(1.0)
                MyIND.Add(0)
                TOPS.Add(0.0)
                BOTSTOPS.Add(2.0)
                WEIGHTS.Add(1.0)
                MyIND.Add(0)
            ElseIf RES.INST.PTS.Count = 3 Then
                Dim n As Integer = -1
                For Each sp As HDDinstallResultSoilPoint In RES.INST.PTS
                    n += 1
                    MyIND.Add(n)
                    Select Case sp.Location
                        Case 0
                            TOPS.Add(2.0)
                            BOTSTOPS.Add(0.0)
                            WEIGHTS.Add(2.0)
                        Case Else
                            TOPS.Add(0.0)
                            BOTSTOPS.Add(1.0)
                            WEIGHTS.Add(1.0)

                    End Select
                Next


            End If
            '-------------------------------------------------- SET THE BASIC PARAMETERS FOR THE TORQUE  CALCULATION-----------------------------------------------------
            Dim TOTWEIGHT As Double = 0
            ' TOTWEIGHT normalises the weights, so the perimeter shares always sum to the full
            ' circumference.
            For Each WW As Double In WEIGHTS
                TOTWEIGHT += WW
            Next
            Dim TORQUE As Double = 0
            Dim SideResistance As Double = 0
            Dim ST As Double = 0

            '-------------------------------------------------- CALCULATE TORQUE -----------------------------------------------------
            Dim circ As Double = RES.Ro * 3.141592653589793 * 2

            ' Each entry contributes its stress times its perimeter share, circ*WEIGHTS/TOTWEIGHT.
            ' The circumference uses RES.Ro while the torque lever arm uses RES.Rpipe.
            For i As Integer = 0 To MyIND.Count - 1
                Dim ind As Integer = MyIND(i)
                Dim w As Double = circ * WEIGHTS(i) / TOTWEIGHT
                ST = (RES.INST.PTS(ind).sideResistanceTop * BOTSTOPS(i)) + (RES.INST.PTS(ind).sideResistanceCenter * TOPS(i))
                SideResistance += ST * w
                TORQUE += ST * w * RES.Rpipe
            Next
            RES.INST.TORQUE = TORQUE
            RES.INST.SideResistance = SideResistance 'This is the side resistance for the pipe - not the untis

        End Sub
        ''' <summary>
        ''' Accumulates the installation force point by point along RES.PT. Each point's total
        ''' equals the previous point's total plus the side resistance over the segment, optional
        ''' drag and hydrokinetic terms, and an optional weight component. The first point of the
        ''' walk stays at zero.
        ''' </summary>
        Public Sub CalculatePushPullThrust(ByRef RES As HydFractureStageResults, ByRef MyI As ProjectInformation, Optional ByVal FromStart As Boolean = False)
            '----------------------------------------------------- PREAPRE PARAMETERS  -----------------------------------------------------
            Dim LastIndex As Integer = RES.PT.Count - 1
            Dim StartIndex As Integer 'this is the index to check forces from
            Dim FinishIndex As Integer
            Dim Mstep As Integer
            StartIndex = 1
            FinishIndex = LastIndex
            Mstep = 1
            ' Walking from the start runs i = 1 to the last index with the previous point at i-1.
            ' Otherwise the walk runs from the second-to-last index down to 0 with the previous
            ' point at i+1. With fewer than two points, neither loop runs.
            If Not FromStart Then
                'start at last point and move towards the first one
                StartIndex = LastIndex - 1
                FinishIndex = 0
                Mstep = -1
            End If


            Dim MyPULLTHRUST As Double = 0
            ' Totals are cleared first because each point's total is built from its predecessor's
            ' value.
            For Each rs As HYDfractureResultPoint In RES.PT 'in this case it is AT EACH points
                rs.INST.TotalThrustToPoint = 0
                rs.INST.DragPointResistance = 0
            Next

            '----------------------------------------------------- FOR EACH NODE -----------------------------------------------------
            Dim DragStress As Double = ConvertFluidDragToStressUnits(MyI, FluidDragResistance)

            For i As Integer = StartIndex To FinishIndex Step Mstep
                Dim p1 As HYDfractureResultPoint = RES.PT(i - Mstep)
                Dim p2 As HYDfractureResultPoint = RES.PT(i)

                Dim L As Double = Mod_Math.Node_Distance(p1.PT, p2.PT)
                ' The side resistance is integrated over the segment by the trapezoid rule. For
                ' example, L 10 with resistances 2 and 4 adds 10*0.5*6 = 30.
                p2.INST.TotalThrustToPoint = p1.INST.TotalThrustToPoint + L * 0.5 * (p1.INST.SideResistance + p2.INST.SideResistance)


                If KineticDragCalculationMode > 0 Then
                    Select Case KineticDragCalculationMode
                        Case 1
                            'Pressure perimeter confined runnel:(Use the liquidity pressure DP). See Su & Liu for value of fluid pressure and drage factor 
                            p2.INST.DragPointResistance = 2 * 3.141592653589793 * p1.Rpipe * (DragStress)
                            p2.INST.TotalThrustToPoint += L * (p2.INST.DragPointResistance)
                    End Select


                    Dim Ftotal As Double = 0
                    Select Case HydrokineticCalcMode
                        Case 0
                            ' Without a user value, a built-in hydrokinetic stress is used,
                            ' converted when UnitSystem is above 1. The user value in case 1 is
                            ' scaled by 0.144 in the other systems.
                            Ftotal = 1.44
                            If MyI.UnitSystem > 1 Then Ftotal = 70 * MOD_UnitConversions.DetermineUnitConvertorStress(2, MyI.UnitS) 'Stress
                        Case 1
                            Ftotal = FluidHydrokineticPressure 'Stress
                            If MyI.UnitSystem <= 1 Then Ftotal *= 0.144
                    End Select
                    ' The hydrokinetic pressure acts on the annulus between Rpipe and Ro and is
                    ' halved. It is added once per point, not per unit length.
                    p2.INST.HydrokineticResistance = Ftotal * 3.141592653589793 * (p2.Rpipe ^ 2 - p2.Ro ^ 2) / 2 'convert to the units of thrust
                    p2.INST.TotalThrustToPoint += p2.INST.HydrokineticResistance

                End If
                If PipeWeightMethod > 0 Then 'weight adder
                    ' theta=(pt.Z-ptM1.Z) / L
                    p2.INST.sectionWeightForce = L * p2.INST.sectionWeight * Math.Sin((p2.PT.Z - p1.PT.Z) / L)
                    p2.INST.TotalThrustToPoint += p2.INST.sectionWeightForce

                End If


            Next

        End Sub
        ''' <summary>
        ''' Returns the drag value unchanged for UnitSystem above 1. Otherwise it multiplies by 144
        ''' (square inches per square foot) and divides by 1000, so 1 becomes 0.144.
        ''' </summary>
        Public Function ConvertFluidDragToStressUnits(ByRef MyI As ProjectInformation, ByRef valINIT As Double) As Double

            If MyI.UnitSystem > 1 Then
                Return valINIT
            Else
                Return valINIT * 144 / 1000

            End If
        End Function
        ''' <summary>
        ''' Computes one net weight per unit length for the pipe and assigns it to every point of
        ''' RES. The net weight is the pipe material weight, plus optional internal water fill,
        ''' minus optional buoyancy, floored at zero.
        ''' </summary>
        Public Sub SetPipeWeightAndUpliftsEtc(ByRef RES As HydFractureStageResults, ByRef u As MOD_SubwayAlignment.SubwayAlignment, ByRef P3 As Project3D_Deep)
            Dim PipeWeight As Double = 0
            Dim IDArea As Double = 0
            Dim CrossArea As Double = 0
            Dim ODArea As Double = 0
            ' gw is the water unit weight of design section 0 in stress units, and Gfluid scales
            ' it by FluidDensityFactor for the drilling fluid.
            Dim gw As Double = P3.DesignSections(0).Water(0).g * P3.GeneralInfo.ConvG
            Dim Gfluid As Double = gw * Me.FluidDensityFactor

            Dim U2 As MOD_UtilitySection.UtilitySection = MOD_UtilitySection.UtilitySection.ReturnFromTag(P3.UtilitySections, u.UtilitySectionTag)

            ' A utility section matched by tag takes priority. Otherwise the first construction
            ' section's tunnel section supplies the weight and areas. If neither exists, all
            ' values stay zero.
            If Not U2 Is Nothing Then
                PipeWeight = U2.ReturnWeight(P3)
                IDArea = U2.BM.A * (P3.GeneralInfo.ConvDX ^ 2)
                ODArea = Math.PI * U2.BM.D ^ 2 / 4 * P3.GeneralInfo.ConvDX ^ 2  'Total OD area in pressure perimreter runnels    
                CrossArea = Math.PI * (U2.BM.D - 2 * U2.BM.tP) ^ 2 / 4 * P3.GeneralInfo.ConvDX ^ 2  'Inner area of the pipe    
            Else
                If u.ConstructionSections.Count > 0 Then
                    Dim P3TS As TunnelSection = TunnelSection.ReturnBasedOnTag(u.ConstructionSections(0).TUNNEL_SECTION_TAG, P3.TunnelSections)
                    If Not P3TS Is Nothing Then
                        PipeWeight = P3TS.ReturnTotalWeigth(P3.Linings)
                        IDArea = P3TS.ReturnCrossSectionArea(P3.Linings)
                        CrossArea = P3TS.ReturnOpeningArea(P3.Linings)
                        ODArea = P3TS.ReturnFullArea(P3.Linings)
                    End If
                End If
            End If
            ' Method 2 keeps the base weight, 1 adds a full water fill of the inner area, 3 adds
            ' PipePercentFilled of it, and 0 discards the weight. Any other value keeps the base
            ' weight.
            Select Case Me.PipeWeightMethod
                Case 2 'User Defined Tube Weight: That means the weight is defined by the OD
                Case 1 'Fill the tube (on top deck) with water
                    PipeWeight = PipeWeight + gw * CrossArea
                Case 3
                    PipeWeight = PipeWeight + gw * CrossArea * PipePercentFilled / 100
                Case 0
                    PipeWeight = 0
            End Select
            ' Buoyancy is subtracted over the full outer area, using water in method 1 and the
            ' drilling fluid in method 2.
            Select Case PipeUpliftMethod
                Case 0
                Case 1
                    'buoyancy of the water
                    PipeWeight = PipeWeight - gw * ODArea
                Case 2
                    'buoyancy of the fluid - using the fluid density factor relative to the water density - via ODArea
                    PipeWeight = PipeWeight - Gfluid * ODArea 'FULL AREA AS WE CANT HAVE MORE BUOYANCY CORRECTION FROM WATER 
            End Select
            ' The floor at zero prevents a net uplift from becoming a negative weight. For
            ' example, weight 30 minus buoyancy 40 gives 0.
            PipeWeight = Math.Max(PipeWeight, 0) 'this is weight of pipe fluid plus pipe material minus buoyant effects of pipe fillings
            For Each P As HYDfractureResultPoint In RES.PT
                P.INST.sectionWeight = PipeWeight
            Next

        End Sub
        ''' <summary>
        ''' Returns the steel section used for pipe stresses. It is taken from the matching utility
        ''' section, else built from the tunnel section's radius, lining thickness and lining
        ''' material, else built from DiameterDX with a default wall thickness and the first project
        ''' steel.
        ''' </summary>
        Public Function GetSteelBeamFromSubwayAlignment(ByRef u As MOD_SubwayAlignment.SubwayAlignment, ByRef P3 As Project3D_Deep) As SteelBeam
            Dim sb As New SteelBeam
            sb.D = u.DiameterDX
            Dim U2 As MOD_UtilitySection.UtilitySection = MOD_UtilitySection.UtilitySection.ReturnFromTag(P3.UtilitySections, u.UtilitySectionTag)
            If Not U2 Is Nothing Then
                ' Missing modulus and yield values in the utility section are filled from the
                ' first project steel.
                sb = U2.BM
                If sb.E = 0 Then sb.E = P3.Steel(0).E  'If steel modulus was not set set it here
                If sb.Fy = 0 Then sb.Fy = P3.Steel(0).Ft(0)  'We should get here only once
            Else
                Dim P3TS As TunnelSection = Nothing
                If u.ConstructionSections.Count > 0 Then P3TS = TunnelSection.ReturnBasedOnTag(u.ConstructionSections(0).TUNNEL_SECTION_TAG, P3.TunnelSections)
                If P3TS IsNot Nothing Then
                    Dim R As Double = P3TS.r
                    Dim t As Double = P3TS.ReturnThickness(P3.Linings)
                    Dim nom As String = ConstructPipeDesignation(P3.GeneralInfo, R * 2, t)
                    Dim MAT As SteelBeam = P3.Linings(P3TS.LiningId_final).getSteelSection
                    Dim Fy As Double = MAT.Fy
                    Dim E As Double = MAT.E
                    PipeSectionEnter(nom, False, sb, P3.GeneralInfo)
                    sb.Fy = Fy
                    sb.E = E
                Else
                    ' The default wall thickness is 0.375 inches in the first unit systems, or
                    ' 0.01 scaled by ConvLD otherwise.
                    Dim t As Double = 0.375 '  inches
                    If P3.GeneralInfo.UnitSystem > 1 Then t = 0.01 * P3.GeneralInfo.ConvLD
                    Dim nom As String = ConstructPipeDesignation(P3.GeneralInfo, sb.D, t)
                    Dim Fy As Double = P3.Steel(0).Ft(0)
                    Dim E As Double = P3.Steel(0).E
                    PipeSectionEnter(nom, False, sb, P3.GeneralInfo)
                    sb.Fy = Fy
                    sb.E = E
                End If
            End If
            Return sb
        End Function

        ''' <summary>
        ''' Returns the side resistance for one point using the pipe-level method. A straight pipe
        ''' uses friction on the section weight. A curved pipe uses friction on twice the normal
        ''' stress from NormalStressCurvedSection, fed by the friction on the external pressure
        ''' Pext.
        ''' </summary>
        Public Function SideResistanceIndustryBasicMethod(ByRef P As HYDfractureResultPoint, ByRef S As SteelBeam, ByRef MyI As ProjectInformation, ByRef Pext As Double) As Double
            'HERE I ASSUME THAT WE ARE LOOKING AT EACH POINT INDIVIDUALLY -FROM A PIPE LEVEL WE MAY HAVE DIFFERENT CONDITIONS IF WE CONSIDER PIT POINTS
            Dim GaugePercentEpipe As Double = 10000 'curve radius above which the straight pipe case is used
            Dim DELTA As Double = DeltaPercent / 100 'hopefully it is in % (OR THIS IS A USER DEFINED THING)
            Dim Epipe As Double = S.E * MyI.ConvFY
            Epipe = Epipe * (MyI.ConvLD ^ 2)
            Dim Ironclad As Double = 1.0
            Dim Tpipe As Double = S.tP * MyI.ConvDX  ' thickness in feet  - no metric
            ' A radius of 0, or a radius above 10000, is treated as straight. The friction angle
            ' here is the point's own FR, not the sample soil's.
            If P.INST.CurveRadius = 0 Or P.INST.CurveRadius > GaugePercentEpipe Then
                Return P.INST.sectionWeight * DELTA * Math.Tan(RAD(P.FR))
            Else
                Dim Tbot As Double = (Pext) * DELTA * Math.Tan(RAD(P.FR))
                'This is adhesion and delta based
                Dim SIGI As Double = NormalStressCurvedSection(P.INST.CurveRadius, P.INST.AlphaVRAD, Epipe, P.Rpipe * 2, Tpipe, Ironclad, Tbot, P.INST.sectionWeight)
                Dim tAverage As Double = 2 * Math.Abs(SIGI) * DELTA * Math.Tan(RAD(P.FR))
                Return tAverage
            End If
        End Function
        ''' <summary>
        ''' Computes the normal stress on a pipe forced through a curve from the curve offset,
        ''' bending stiffness, load and section weight. It returns 0 when N1 is not positive.
        ''' </summary>
        Public Function NormalStressCurvedSection(ByRef Rcurve As Double, ByRef THETAcurve As Double, ByRef Epipe As Double, ByRef Dpipe As Double, ByRef Tpipe As Double, ByRef Larc As Double, ByRef tAverage As Double, ByRef Wsec As Double) As Double

            ' Ohang is the offset of the curve over the angle. For example, R 1000 and θ 0.1 give
            ' 1000*(1 - cos 0.05) ≈ 1.25.
            Dim Ohang As Double = Rcurve * (1.0 - Math.Abs(Math.Cos(THETAcurve / 2)))
            ' This is the thin-wall moment of inertia based on the mean diameter D - t.
            Dim I As Double = (Math.PI * ((Dpipe - Tpipe) ^ 3) * (Tpipe / 8))
            ' BB is the characteristic length sqrt(E*I/q), which sets how the load decays along
            ' the arc.
            Dim BB As Double = ((Epipe * I / tAverage) ^ 0.5)
            Dim LrATIO As Double = Larc / BB
            Dim N1 As Double = 3 * Larc - (0.5 * BB) * tanh(LrATIO / 2)
            Dim N2 As Double = (18 * Larc ^ 2 - BB ^ 2 * (1.0 - 1.0 / Math.Cosh(LrATIO * 0.5)))
            Dim SIGR As Double = 0
            If N1 > 0 Then SIGR = ((tAverage * Ohang) - (Wsec * Math.Abs(Math.Cos(THETAcurve / 2)) * N2)) / N1 ' Larc, BB defined in FEET 

            Return SIGR 'THIS IS THE SIDE RESISTANCE FOR THIS CASE
        End Function

        ''' <summary>
        ''' Fills CurveRadius, CurveRadiusVertical and CurveRadiusHorizontal for every interior
        ''' point. The first and last points are left unchanged. Straight plan segments take their
        ''' radius from a matching vertical profile curve, and bent ones combine horizontal and
        ''' vertical radii.
        ''' </summary>
        Public Sub SetCurveRadiusValues(ByRef r As HydFractureStageResults, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep, ByRef u As MOD_SubwayAlignment.SubwayAlignment)
            '-------------------------------------------------- This subroutine was added to substitute the CalculateCurveRadius functionfor v 14.3.5 -------------------------------------------------- 
            If r.PT.Count <= 2 Then Exit Sub
            For i As Integer = 1 To r.PT.Count - 2
                Dim MyPointIsCollinear As Boolean = AreNodesCollinear(r.PT(i - 1).PT, r.PT(i).PT, r.PT(i + 1).PT, 0.001)

                ' A point collinear with its neighbours and lying on the segment between them has
                ' no geometric curvature, so only a vertical profile curve can give it a radius.
                If MyPointIsCollinear AndAlso PointBelongsToLine(r.PT(i - 1).PT, r.PT(i + 1).PT, r.PT(i).PT, 4) Then
                    'not curve in plan view
                    'check whether there is a curve in the profile - verified with the vertical curves
                    r.PT(i).INST.CurveRadius = 0
                    r.PT(i).INST.CurveRadiusVertical = 0
                    r.PT(i).INST.CurveRadiusHorizontal = 0

                    If u.UseVerticalProfiles Then
                        '-------------------------------------------------- Find Index System and check for vertical profiles (if used) -------------------------------------------------- 

                        Dim VR As List(Of PairItemSelection) = u.FindMatchingVerticalProfile(r.PT(i).Station)
                        r.PT(i).INST.CurveRadiusVertical = 0
                        If Not VR Is Nothing Then
                            If VR.Count > 0 Then
                                For Each c As PairItemSelection In VR
                                    ' The first matched profile segment with a positive
                                    ' TYPE_GENERAL supplies the vertical radius, and later matches
                                    ' are ignored.
                                    If u.VerticalProfiles(c.Index1).Segment(c.Index2).TYPE_GENERAL > 0 Then
                                        r.PT(i).INST.CurveRadiusVertical = u.VerticalProfiles(c.Index1).Segment(c.Index2).Radius
                                        r.PT(i).INST.CurveRadius = r.PT(i).INST.CurveRadiusVertical
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If
                Else

                    '-------------------------------------------------- Find Index System and check for vertical profiles (if used) -------------------------------------------------- 
                    If u.UseVerticalProfiles Then

                        Dim VR As List(Of PairItemSelection) = u.FindMatchingVerticalProfile(r.PT(i).Station)
                        r.PT(i).INST.CurveRadiusVertical = 0
                        If Not VR Is Nothing Then
                            If VR.Count > 0 Then
                                For Each c As PairItemSelection In VR
                                    If u.VerticalProfiles(c.Index1).Segment(c.Index2).TYPE_GENERAL > 0 Then
                                        r.PT(i).INST.CurveRadiusVertical = u.VerticalProfiles(c.Index1).Segment(c.Index2).Radius
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                        ' A point on the line between its neighbours uses only the vertical
                        ' radius, which is 0 when no profile curve matched.
                        If PointBelongsToLine(r.PT(i - 1).PT, r.PT(i + 1).PT, r.PT(i).PT, 4) Then
                            'check whether there is a curve in the profile - verified with the vertical curves
                            r.PT(i).INST.CurveRadiusHorizontal = 0
                            r.PT(i).INST.CurveRadius = r.PT(i).INST.CurveRadiusVertical
                        Else
                            'Must calculate the curve for x and the curve for y
                            'find radius horizontally
                            Dim COS As New Node3D
                            Dim DIST As Double
                            ' The horizontal radius is the radius of the circle through the three
                            ' neighbouring points.
                            Circle_FindRadiusAndCenterFrom3Points(r.PT(i - 1).PT, r.PT(i).PT, r.PT(i + 1).PT, COS, DIST)

                            r.PT(i).INST.CurveRadiusHorizontal = DIST
                            If r.PT(i).INST.CurveRadiusVertical = 0 Then
                                r.PT(i).INST.CurveRadius = r.PT(i).INST.CurveRadiusHorizontal
                            Else
                                If r.PT(i).INST.CurveRadiusHorizontal > 1 Then
                                    ' Horizontal and vertical radii combine as
                                    ' Rh*Rv/sqrt(Rh²+Rv²). For example, Rh 300 and Rv 400 give
                                    ' 120000/500 = 240, which is smaller than either radius.
                                    r.PT(i).INST.CurveRadius = Math.Sqrt((r.PT(i).INST.CurveRadiusHorizontal ^ 2 * r.PT(i).INST.CurveRadiusVertical ^ 2) / (r.PT(i).INST.CurveRadiusHorizontal ^ 2 + r.PT(i).INST.CurveRadiusVertical ^ 2))
                                Else
                                    r.PT(i).INST.CurveRadius = r.PT(i).INST.CurveRadiusHorizontal
                                End If
                            End If
                        End If
                    Else
                        ' Without vertical profiles, the radius comes directly from the
                        ' three-point geometry.
                        r.PT(i).INST.CurveRadius = CalculateCurveRadius(r.PT(i - 1).PT, r.PT(i).PT, r.PT(i + 1).PT)

                    End If

                End If
            Next
        End Sub

    End Class
End Module
End Namespace
