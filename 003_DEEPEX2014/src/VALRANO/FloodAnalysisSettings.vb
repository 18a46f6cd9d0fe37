' Computes flood loads on a retaining wall for one stage, and holds the settings that drive them.
' CalculateFloodPressuresOnWallSide is the entry point. It picks the flooded side and turns the
' water surface and ground elevation there into a flow depth. It then gets a velocity from
' GetFloodVelocityMax and writes drag plus debris-damming pressures at each wall node into the
' WallResults arrays for stage MyN. When debris impact is on, it calls AdjustVesselImpactLoad,
' which sizes the force through DebrisImpactLoad and stores it in a line load shared by all
' stages. Each coefficient helper returns a value and appends its working to the MyXML_Result
' report in call order.
Namespace DEEPEX2014
    Public Module MOD_FloodLoads
        ''' <summary>
        ''' Holds no fields; every member is Shared and writes its results only into the objects and
        ''' report passed to it.
        ''' </summary>
        Public Class FloodLoadCalculatorASCE7
            ''' <summary>
            ''' Reads stage MyN of DS.Staging(Windex) and takes its nodes from Wres.RES.EL. Only
            ''' nodes whose elevation lies between ground and water surface, both ends included,
            ''' receive loads; every other node keeps whatever the load arrays already held.
            ''' </summary>
            Public Shared Sub CalculateFloodPressuresOnWallSide(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef Windex As Integer, ByRef Wres As WallResults, ByRef tempCASE As SoilCodeCase, ByRef WSEC() As Wall, ByVal Standardize As Boolean, ByVal StandardFactor As Double, ByVal AddToWavePressures As Boolean, ByVal DoNotAmplifyFlowLoads As Boolean, ByRef MyXML As MyXML_Result)
                'Calculate water flood pressures on wall
                Dim St As Stage = DS.Staging(Windex).S(MyN)
                Dim x As Double = DS.Staging(Windex).MyWall.X
                Dim WSIDE As Integer = -1
                Dim IsCoastal As Boolean = St.FloodSettings.IsCoastal()
                Dim ModLoad As Double = tempCASE.ReturnFloodWallFactor(IsCoastal, True) 'Standardizing does not impact this here
                ' ModLoad multiplies both the flow and the damming pressures at the end. With
                ' Standardize it is divided by StandardFactor, so a factor of 2 with
                ' StandardFactor 1.6 gives 1.25. DoNotAmplifyFlowLoads is applied after that and
                ' forces 1 regardless.
                If Standardize = True Then ModLoad *= 1 / StandardFactor
                If DoNotAmplifyFlowLoads = True Then ModLoad = 1
                ' Mode 0 follows the stage's DR_Side, and a DR_Side of 0 falls back to the left
                ' side (-1). Modes 1 and 2 force left (-1) and right (+1). Any other mode keeps
                ' the initial -1.
                Select Case St.FloodSettings.WallSideMode
                    Case 0 'auto
                        WSIDE = St.DR_Side
                        If St.DR_Side = 0 Then WSIDE = -1
                    Case 1 'left
                        WSIDE = -1
                    Case 2 'right
                        WSIDE = 1
                End Select
                ' For an RT wall, water elevations are read at the value Array_FindMin returns
                ' from RT_Wal.x instead of at the wall X.
                If DS.Staging(Windex).MyWall.UseRT_Wall = True Then x = Array_FindMin(DS.Staging(Windex).RT_Wal.x)
                Dim WWleftS As Double
                Dim WWrightS As Double
                ' GetLeftRightWaterElev fills both values by reference. DEPTH_WATER below holds
                ' one of these water-surface elevations, not a depth, and is compared directly
                ' with the ground elevation.
                St.GetLeftRightWaterElev(WWleftS, WWrightS, x)
                Dim DEPTH_WATER As Double
                Dim ElevGround As Double
                ' Only WSIDE -1 and 1 choose a side. Any other value leaves both elevations at 0,
                ' so the exit below fires.
                Select Case WSIDE
                    Case -1
                        DEPTH_WATER = WWleftS
                        ElevGround = St.GetSurfaceELleft
                    Case 1
                        DEPTH_WATER = WWrightS
                        ElevGround = St.GetSurfaceELright
                End Select
                ' Leaves before any report text or load is written, so this stage's arrays stay as
                ' they were and no debris impact load is created or updated. Example: water at 20
                ' and ground at 12 pass, giving a flow depth of 8.
                If DEPTH_WATER <= ElevGround Then Exit Sub
                Dim DepthOfFlow As Double = DEPTH_WATER - ElevGround
                MyXML.Add_SimpleText("Calculate water flow flood pressures on wall " & Windex & " at stage " & DS.Staging(0).S(MyN).Name)
                MyXML.Add_SimpleEqual("EL", "water", Math.Round(DEPTH_WATER, 3), DS.ProjectInfo.UnitL)
                MyXML.Add_SimpleEqual("EL", "ground", Math.Round(ElevGround, 3), DS.ProjectInfo.UnitL)
                MyXML.Add_TwoParameterSubtract("d", "f", "EL", "water", "EL", "ground", Math.Round(DepthOfFlow, 3), DS.ProjectInfo.UnitL)
                ' VCalc is the velocity at the water surface. It is 0 when CalculationMode is
                ' neither ASCE7_22 nor user velocity, which turns every drag and damming pressure
                ' below into zero.
                Dim VCalc As Double = GetFloodVelocityMax(St.FloodSettings, DepthOfFlow, DS.ProjectInfo, MyXML)
                ' count is the last index of the node elevation array. VBASE, UDRAG and UDRAGW
                ' therefore hold one entry per node, and nodes outside the flooded band stay at
                ' zero.
                Dim count As Double = Wres.RES.EL.GetUpperBound(0)
                Dim VBASE(count) As Double 'bese velocity
                Dim UDRAG(count) As Double
                Dim VFLOW As Double = VCalc
                Dim UnitV As String = DS.ProjectInfo.UnitL & "/sec"
                ' VFLOW becomes the velocity at ground level, and each node is later read between
                ' VFLOW at ground and VCalc at the water surface. Mode 0 keeps both ends at VCalc
                ' and mode 1 starts from zero. Mode 2 starts from VbasePercent of VCalc, so 75
                ' percent of 8 gives 6 at the base, rising to 8 at the surface.
                Select Case St.FloodSettings.WaterVelocityDistribution
                    Case 0 'equal
                        MyXML.Add_SimpleEqual("v", "base", Math.Round(VFLOW, 3), UnitV & " water flow velocity assumed equal for all water column")
                    Case 1 'zero at base
                        VFLOW = 0
                        MyXML.Add_SimpleEqual("v", "base", "0", " water flow velocity assumed zero at base per user selection")
                    Case 2 'triangular/trapezoidal
                        VFLOW = St.FloodSettings.VbasePercent * VCalc / 100
                        MyXML.Add_TwoParameterMultiply("v", "base", Math.Round(St.FloodSettings.VbasePercent, 3) & "%", "", "v", "max", Math.Round(VFLOW, 3), " base velocity set as percent from max")
                End Select
                ' Cd and CdLinear start at 2. Cd keeps that value in mode 2 and in any unlisted
                ' mode; mode 2 then uses its own per-node values instead.
                Dim Cd As Double = 2
                Dim CdLinear As Double = 2
                Dim gWater As Double = DS.Water(0).g
                Select Case St.FloodSettings.DragCoefficientMode
                    Case 1 'automatic
                        ' In mode 1 the width fed to the width-to-depth ratio depends on
                        ' DS.ShapeType and defaults to 1000 for other shapes. With 1000 and a flow
                        ' depth of 5 the ratio is 200, at or above 120, so Cd is 2.0.
                        Dim BuildingDimensionalWidth As Double = 1000
                        Select Case DS.ShapeType
                            Case 1 'Cofferdam
                                BuildingDimensionalWidth = DS.ExcavationLength
                            Case 2 'Bulkhead
                                BuildingDimensionalWidth = 2 * DS.MyWall(0).X
                            Case 3 'Slurry Trench Wall
                                BuildingDimensionalWidth = 2 * DS.ExcavationLength
                        End Select
                        Cd = DragCoefficientRectlinearStructures(BuildingDimensionalWidth, DepthOfFlow)
                        MyXML.Add_SimpleEqual("c", "d", Math.Round(Cd, 3), " drag coefficient for linear structure")
                    Case 2
                    Case 0
                        Cd = St.FloodSettings.Cd
                        MyXML.Add_SimpleEqual("c", "d", Math.Round(Cd, 3), " user defined drag coefficient") 'User Value should always be used.
                End Select
                'CONCERN: here we do not account for Cd for walls
                Select Case St.FloodSettings.DragCoefficientMode
                    ' Each node gets its own coefficient. It starts at CdLinear (2) everywhere,
                    ' and inside the flooded band it is replaced by GetDragCoefficientWallType for
                    ' this wall's section with the soldier-pile option off. That function returns
                    ' 2 for a type 0 wall.
                    Case 2 'cd0
                        Dim CdWALL(count) As Double
                        'this is where we set up method
                        MyXML.Add_SimpleEqual("c", "d.linear", Math.Round(CdLinear, 3), " for a linear structure")
                        ArraySetVal(CdWALL, CdLinear)
                        For i As Integer = 0 To count
                            If Wres.RES.EL(i) <= DEPTH_WATER And Wres.RES.EL(i) >= ElevGround Then 'we confirmed that this is below water
                                CdWALL(i) = GetDragCoefficientWallType(WSEC(DS.Staging(Windex).MyWall.MyWallIndex), DS.ProjectInfo, False) 'Set this value as Cd Wall that way we can adjust fit correlation
                            End If
                        Next
                        ' When UseElPass is set, band nodes higher than UseElPass go back to
                        ' CdLinear. This pass has to follow the wall-type pass so that it
                        ' overrides it.
                        If DS.Staging(Windex).MyWall.UseElPass Then
                            For i As Integer = 0 To count
                                If Wres.RES.EL(i) <= DEPTH_WATER And Wres.RES.EL(i) >= ElevGround Then
                                    If Wres.RES.EL(i) > DS.Staging(Windex).MyWall.UseElPass Then CdWALL(i) = CdLinear
                                End If
                            Next
                        End If
                        ' VBASE is filled only inside the band, and the debris-damming step reuses
                        ' it. That step relies on its own band lying inside this one.
                        For i As Integer = 0 To count
                            If Wres.RES.EL(i) <= DEPTH_WATER And Wres.RES.EL(i) >= ElevGround Then
                                VBASE(i) = Find_VALinBetweenX(Wres.RES.EL(i), ElevGround, VFLOW, DEPTH_WATER, VCalc)
                                UDRAG(i) = WaterDragPressure(DS.ProjectInfo, VBASE(i), CdWALL(i), gWater, MyXML, Wres.RES.EL(i))
                            End If
                        Next
                    ' Modes 0, 1 and any other value apply the single Cd chosen above to every
                    ' flooded node.
                    Case Else '0 and 1
                        For i As Integer = 0 To count
                            If Wres.RES.EL(i) <= DEPTH_WATER And Wres.RES.EL(i) >= ElevGround Then
                                Dim CD_USE As Double = Cd
                                VBASE(i) = Find_VALinBetweenX(Wres.RES.EL(i), ElevGround, VFLOW, DEPTH_WATER, VCalc) 'VSlope
                                UDRAG(i) = WaterDragPressure(DS.ProjectInfo, VBASE(i), Cd, gWater, MyXML, Wres.RES.EL(i))
                            End If
                        Next
                End Select
                ' A zero clear distance or damming mode None skips debris damming entirely, so
                ' UDRAGW stays zero.
                Dim CLEARDISTANCE As Double = ReturnClearDistance(WSEC(DS.Staging(Windex).MyWall.MyWallIndex))
                ' UDRAGW holds the debris-damming pressure per node. CCx copies ModLoad, so
                ' damming pressures carry the same factor as flow pressures.
                Dim UDRAGW(count) As Double
                Dim CCx As Double = ModLoad
                If CLEARDISTANCE > 0 And St.FloodSettings.DebrisDamningClosureMode <> FloodAnalysisSettings.DebrisDamning_None Then
                    MyXML.Add_SimpleEqual("clear", "distance", Math.Round(CLEARDISTANCE, 3), DS.ProjectInfo.UnitL & " between wall elements")
                    'debris
                    Dim DCX As Double
                    ' DCX is Ccx_User in user mode. ASCE7_22 mode and any other value except None
                    ' take it from the clear distance through Ccx_DebrisDamningClosureRatio.
                    If St.FloodSettings.DebrisDamningClosureMode = FloodAnalysisSettings.DebrisDamning_User Then
                        DCX = St.FloodSettings.Ccx_User
                        MyXML.Add_SimpleEqual("C", "cx", Math.Round(DCX, 3), " user defined")
                    Else
                        DCX = Ccx_DebrisDamningClosureRatio(CLEARDISTANCE, DS.ProjectInfo, MyXML)
                    End If
                    ' DAMNINGHEIGHT is the lowest elevation that takes damming pressure. In user
                    ' mode it is the water surface minus DebrisHeightUser, never below ground.
                    ' With water 20 and ground 12, a height of 3 gives 17, while a height of 10
                    ' gives 10, which is raised to 12.
                    Dim DAMNINGHEIGHT As Double = ElevGround 'Assume fully-blocked up to ground elevation
                    Select Case St.FloodSettings.DebrisDamningHeightMode
                        Case FloodAnalysisSettings.DebrisHeight_USER
                            DAMNINGHEIGHT = DEPTH_WATER - St.FloodSettings.DebrisHeightUser
                            MyXML.Add_SimpleEqual("H", "debris", Math.Round(St.FloodSettings.DebrisHeightUser, 3), DS.ProjectInfo.UnitL & " below water table")
                            DAMNINGHEIGHT = Math.Max(DAMNINGHEIGHT, ElevGround) 'ensures water depth smaller than or equal to DEPTH_WATER
                            MyXML.Add_TwoParameterSubtract("EL", "debris", "EL", "water", "H", "debris", Math.Round(DAMNINGHEIGHT, 3), DS.ProjectInfo.UnitL & " but not smaller than ground EL")
                        Case Else
                            MyXML.Add_SimpleEqual("EL", "debris", Math.Round(DAMNINGHEIGHT, 3), DS.ProjectInfo.UnitL & " at ground elevation")
                    End Select
                    ' VSLOPE is passed as the drag coefficient, so the dammed face always uses 2
                    ' with the node's flow velocity, whatever drag mode was chosen above.
                    Dim VSLOPE As Double = 2
                    For i As Integer = 0 To count
                        ' Because DAMNINGHEIGHT is at least ElevGround, every node that passes
                        ' this test already has its VBASE set. Example: a flow pressure of 0.0485
                        ' with DCX 0.7, a clear distance of 4 and a WSEC S of 8 gives 0.0485 x 0.7
                        ' x 4 / 8 = 0.016975.
                        If Wres.RES.EL(i) <= DEPTH_WATER And Wres.RES.EL(i) >= DAMNINGHEIGHT Then
                            UDRAGW(i) = WaterDragPressure(DS.ProjectInfo, VBASE(i), VSLOPE, gWater, MyXML, Wres.RES.EL(i)) * DCX * CLEARDISTANCE / WSEC(DS.Staging(Windex).MyWall.MyWallIndex).S 'here we do the 1/s to account for spacing of debris.
                            MyXML.Add_FractionTwoByOne("p", "debris.EL" & Math.Round(Wres.RES.EL(i), 3), "p", "flow.EL" & Math.Round(Wres.RES.EL(i), 3), "", "clear.distance C", "cx", "", "Wall", "spacing", "", Math.Round(UDRAGW(i), DS.ProjectInfo.RoundF + 1), DS.ProjectInfo.UnitS & " adjusted for wall spacing")
                        End If
                    Next
                End If
                ' In both branches each flooded node gets UDRAG x ModLoad + UDRAGW x CCx. The wave
                ' branch adds onto uWaveL or uWaveR, so repeated calls for the same stage
                ' accumulate. The other branch overwrites uFlowL or uFlowR, but only at flooded
                ' nodes.
                If AddToWavePressures = True Then
                    'Tbis is sensible because 100% of both the water and the wave bubble up together
                    Select Case WSIDE
                        Case -1
                            MyXML.Add_SimpleText("Water flow pressures and impact added to wave pressures on left side.")
                            MyXML.Add_TwoParameterAdd("u", "wave.L", "add m x p", "water.flow", "FS.debris p", "debris", " typical equation", "")
                            MyXML.Add_SimpleEqual("m", "", Math.Round(ModLoad, 3), " factor on flow pressures")
                            MyXML.Add_SimpleEqual("FS", "debris", Math.Round(CCx, 3), " load factor on debris")
                            MyXML.Add_SimpleText("If using an LRFD combination these loads will be multiplied in the beam analysis or other parts of the calculation")
                            For i As Integer = 0 To count
                                If Wres.RES.EL(i) <= DEPTH_WATER And Wres.RES.EL(i) >= ElevGround Then
                                    Wres.uWaveL(i, MyN) += UDRAG(i) * ModLoad + UDRAGW(i) * CCx
                                End If
                            Next
                        Case 1
                            MyXML.Add_SimpleText("Water flow pressures added to wave pressures on right side.")
                            MyXML.Add_TwoParameterAdd("u", "wave.R", "add m x p", "water.flow", "FS.debris p", "debris", " typical equation", "")
                            MyXML.Add_SimpleEqual("m", "", Math.Round(ModLoad, 3), " factor on flow pressures")
                            MyXML.Add_SimpleEqual("FS", "debris", Math.Round(CCx, 3), " load factor on debris")
                            MyXML.Add_SimpleText("If using an LRFD combination these loads will be multiplied in the beam analysis or other parts of the calculation")
                            For i As Integer = 0 To count
                                If Wres.RES.EL(i) <= DEPTH_WATER And Wres.RES.EL(i) >= ElevGround Then
                                    Wres.uWaveR(i, MyN) += UDRAG(i) * ModLoad + UDRAGW(i) * CCx
                                End If
                            Next
                    End Select
                Else
                    ' A WSIDE other than -1 or 1 never reaches here because of the early exit, so
                    ' one of the two sides is always written.
                    Select Case WSIDE
                        Case -1
                            MyXML.Add_SimpleText("Water flow pressures and impact added on left side.")
                            MyXML.Add_TwoParameterAdd("u", "flow.L", "m x p", "water.flow", "FS.debris p", "debris", " typical equation", "")
                            MyXML.Add_SimpleEqual("m", "", Math.Round(ModLoad, 3), " factor on flow pressures")
                            MyXML.Add_SimpleEqual("FS", "debris", Math.Round(CCx, 3), " load factor on debris")
                            MyXML.Add_SimpleText("If using an LRFD combination these loads will be multiplied in the beam analysis or other parts of the calculation")
                            For i As Integer = 0 To count
                                If Wres.RES.EL(i) <= DEPTH_WATER And Wres.RES.EL(i) >= ElevGround Then
                                    Wres.uFlowL(i, MyN) = UDRAG(i) * ModLoad + UDRAGW(i) * CCx
                                End If
                            Next
                        Case 1
                            MyXML.Add_SimpleText("Water flow pressures and impact added on right side.")
                            MyXML.Add_TwoParameterAdd("u", "flow.R", "m x p", "water.flow", "FS.debris p", "debris", " typical equation", "")
                            MyXML.Add_SimpleEqual("m", "", Math.Round(ModLoad, 3), " factor on flow pressures")
                            MyXML.Add_SimpleEqual("m", "", Math.Round(ModLoad, 3), " ")
                            MyXML.Add_SimpleEqual("FS", "debris", Math.Round(CCx, 3), " load factor on debris")
                            MyXML.Add_SimpleText("If using an LRFD combination these loads will be multiplied in the beam analysis or other parts of the calculation")
                            For i As Integer = 0 To count
                                If Wres.RES.EL(i) <= DEPTH_WATER And Wres.RES.EL(i) >= ElevGround Then
                                    Wres.uFlowR(i, MyN) = UDRAG(i) * ModLoad + UDRAGW(i) * CCx
                                End If
                            Next
                    End Select
                End If
                ' DepthOfFlow is already above zero after the early exit, so DebrisImpactMode
                ' alone decides. The impact working goes to the stage's own St.MyXML rather than
                ' to MyXML.
                If St.FloodSettings.DebrisImpactMode > FloodAnalysisSettings.DebrisMode_None And DepthOfFlow > 0 Then
                    AdjustVesselImpactLoad(St.FloodSettings, DepthOfFlow, Windex, DS, MyN, WSIDE, St.MyXML)
                End If
            End Sub
            ''' <summary>
            ''' Returns the velocity in project units: FloodVelocityCoastal in ASCE7_22 mode, Vuser
            ''' in user mode, and 0 for NOT_PERFORMED or any unknown mode. A return of 0 also zeroes
            ''' the ASCE-type and user debris impact forces.
            ''' </summary>
            Public Shared Function GetFloodVelocityMax(ByRef o As FloodAnalysisSettings, ByRef df As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double

                Select Case o.CalculationMode
                    Case FloodAnalysisSettings.CALC_MODE_ASCE7_22
                        Return FloodVelocityCoastal(MyI, o.RiskCategory, df, MyXML) 'this is in the units of the system.
                    Case FloodAnalysisSettings.CALC_MODE_UserVelocity
                        'Nothing to do
                        MyXML.Add_SimpleEqual("V", "max", Math.Round(o.Vuser, 3), MyI.UnitL & "/sec user defined")
                        Return o.Vuser
                    Case Else
                        Return 0
                End Select
            End Function
            ''' <summary>
            ''' Velocity is cV x sqrt(g x df), capped at CvMax(CAT) times a base limit. Example,
            ''' imperial with cV 0.5: df 4 gives 0.5 x sqrt(128.8) = 5.675, below the Category II
            ''' cap of 13.5, so 5.675 is returned. df 16 gives 11.349, which is cut to 10 under
            ''' Category I.
            ''' </summary>
            Public Shared Function FloodVelocityCoastal(ByRef MyI As ProjectInformation, ByRef CAT As Integer, ByRef df As Double, ByRef MyXML As MyXML_Result, Optional ByVal cV As Double = 0.5) As Double
                '    Vmax_L = cxc1 Cv Cd Cb x Ls e[(-0.082d1)1.5]v[2gds] Eq. 6.4-1
                'Next is equation 5.3-21
                Dim g As Double = 32.2
                Dim VMaxLimit As Double = 10 'ft/sec
                ' Only UnitSystem above 1 switches to 9.81 and 3.05; UnitSystem 0 and 1 keep 32.2
                ' and 10.
                If MyI.UnitSystem > 1 Then
                    g = 9.81
                    VMaxLimit = 3.05 'm/s
                End If
                MyXML.Add_SimpleEqual("g", "", Math.Round(g, 2), MyI.UnitL & "/sec2")
                MyXML.Add_SimpleEqual("V", "max.limit", Math.Round(VMaxLimit, 2), MyI.UnitL & "/sec")
                MyXML.Add_SimpleEqual("c", "v", Math.Round(cV, 2), " drag coefficient")
                Dim vb1 As Double = cV * Math.Sqrt(g * df) 'Eq. 5.3-21
                MyXML.Add_ThreeParameterMergeExternalPower("v", "1", "c", "v", "", "", "(", "g", "", "", "", "d", "f", "", ")", "0.5", Math.Round(vb1, 3), MyI.UnitL & "/sec ASCE 7-22 Eq. 5.3.4")
                Dim cVmaxFactor As Double = CvMax(CAT, MyXML)
                Dim vb_MAX As Double = cVmaxFactor * VMaxLimit
                MyXML.Add_TwoParameterMultiply("v", "max", "c", "v.max1", "v", "1", Math.Round(vb_MAX, 3), MyI.UnitL & "/sec")

                ' The capped value is the one returned; the uncapped vb1 survives only in the
                ' report line above.
                vb1 = Math.Min(vb1, vb_MAX)
                MyXML.Add_TwoParameterMinComma("v", "", "v", "1", "v", "max1", Math.Round(vb1, 3), MyI.UnitL & "/sec")
                Return vb1
            End Function
            ''' <summary>
            ''' Maps risk category constants 0 to 3 to multipliers 1, 1.35, 1.45 and 1.5. Any other
            ''' value returns 1 and writes no report line.
            ''' </summary>
            Public Shared Function CvMax(ByRef CAT As Integer, ByRef MyXML As MyXML_Result) As Double
                Select Case CAT
                    Case FloodAnalysisSettings.RISK_CATEGORY_I
                        MyXML.Add_SimpleEqual("c", "v.max1", "1", " Category I Table 5.3-2")
                        Return 1.0
                    Case FloodAnalysisSettings.RISK_CATEGORY_II
                        MyXML.Add_SimpleEqual("c", "v.max1", "1.35", " Category II Table 5.3-2")
                        Return 1.35
                    Case FloodAnalysisSettings.RISK_CATEGORY_III
                        MyXML.Add_SimpleEqual("c", "v.max1", "1.45", " Category III Table 5.3-2")
                        Return 1.45
                    Case FloodAnalysisSettings.RISK_CATEGORY_IV
                        MyXML.Add_SimpleEqual("c", "v.max1", "1.5", " Category V Table 5.3-2")
                        Return 1.5
                    Case Else
                        Return 1
                End Select
            End Function
            Public Shared Function CMRI(ByRef CAT As Integer, ByVal LOCATION_TYPE As Integer) As Double
                If CAT = FloodAnalysisSettings.RISK_CATEGORY_I Then Return 1.0
                Dim CMs As New List(Of Double)
                Select Case LOCATION_TYPE
                    Case FloodAnalysisSettings.LOCATION_TYPE_GULFMEXICO
                        CMs.Add(1)
                        CMs.Add(1.35)
                        CMs.Add(1.45)
                        CMs.Add(1.5)
                    Case FloodAnalysisSettings.LOCATION_TYPE_OTHERCOASTAL
                        CMs.Add(1)
                        CMs.Add(1.25)
                        CMs.Add(1.35)
                        CMs.Add(1.4)
                    Case FloodAnalysisSettings.LOCATION_TYPE_GREATLAKES
                        CMs.Add(1)
                        CMs.Add(1.15)
                        CMs.Add(1.2)
                        CMs.Add(1.25)
                    Case FloodAnalysisSettings.LOCATION_TYPE_RIVERINE
                        CMs.Add(1)
                        CMs.Add(1.35)
                        CMs.Add(1.45)
                        CMs.Add(1.5)
                    Case Else
                        Return 1.0
                End Select
                Return CMs(CAT)
            End Function
            ''' <summary>
            ''' Depth of still water above ground plus the sea-level allowance: SWELmri 13.5, Ge 8
            ''' and DeltaSLR 1 give 6.5.
            ''' </summary>
            Public Shared Function DesignStillwaterFloodDepth(ByRef SWELmri As Double, ByRef Ge As Double, ByRef DeltaSLR As Double) As Double
                Dim d_sw As Double = SWELmri - Ge + DeltaSLR
                Return d_sw
            End Function
            ''' <summary>
            ''' Scales the 100-year still-water height above Zdatum by the CMRI function's
            ''' multiplier, then adds DSLR. It reads neither the stored CMRI field nor CMRI_MODE.
            ''' Example: multiplier 1.25, SWEL100 12, Zdatum 2 and DSLR 1 give 1.25 x 10 + 1 = 13.5.
            ''' </summary>
            Public Shared Function SWELmri(ByRef o As FloodAnalysisSettings) As Double
                Dim S As Double = CMRI(o.RiskCategory, o.LocationType)
                Dim h_sw As Double = S * (o.SWEL100 - o.Zdatum) + o.DSLR
                Return h_sw
            End Function
            ''' <summary>
            ''' The ratio is 0.7 at or below the first limit and 0 at or above the second. Between
            ''' them it is read from (LLim1, 0.7) to (LLim2, 0) with Find_VALinBetweenX. The limits
            ''' are 10 and 30, or 3.048 and 9.144 when UnitSystem is above 1. Example, imperial: 8
            ''' gives 0.7 and 35 gives 0.
            ''' </summary>
            Public Shared Function Ccx_DebrisDamningClosureRatio(ByRef ClearDistance As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
                Dim Cxc As Double
                Dim LLim1 As Double = 10
                Dim LLim2 As Double = 30
                If MyI.UnitSystem > 1 Then
                    LLim1 = LLim1 * 0.3048
                    LLim2 = LLim2 * 0.3048
                End If
                MyXML.Add_SimpleEqual("L", "lim1", Math.Round(LLim1, 3), MyI.UnitL)
                MyXML.Add_SimpleEqual("L", "lim2", Math.Round(LLim2, 3), MyI.UnitL)
                If ClearDistance <= LLim1 Then
                    MyXML.Add_SimpleEqual("C", "cx", "0.7", " because clear distance is smaller than L.lim1")
                    Return 0.7
                ElseIf ClearDistance >= LLim2 Then
                    MyXML.Add_SimpleEqual("C", "cx", "0", " because clear distance is larger than L.lim2")
                    Return 0.0
                Else
                    Cxc = Find_VALinBetweenX(ClearDistance, LLim1, 0.7, LLim2, 0)
                    MyXML.Add_SimpleText("Clear distance between L.lim1 and L.lim2, extrapolate between 0.7 at Lim1 and 0 at Lim2")
                    MyXML.Add_SimpleEqual("C", "cx", Math.Round(Cxc, 3), " interpolated")
                    Return Cxc
                End If

            End Function
            ''' <summary>
            ''' Pressure is 0.5 x rho x Cd x v^2 x F. For UnitSystem 1, rho is 1.94 scaled by gWater
            ''' / 62.4; any other system uses 1000 and converts F with DetermineUnitConvertorStress.
            ''' Example, imperial with gWater 62.4, Cd 2 and v 5: 0.5 x 1.94 x 2 x 25 x 0.001 =
            ''' 0.0485. A zero velocity returns 0 and writes no report lines.
            ''' </summary>
            Public Shared Function WaterDragPressure(ByRef MyI As ProjectInformation, ByRef v As Double, ByRef Cd As Double, ByRef gWater As Double, ByRef MyXML As MyXML_Result, ByRef EL As Double) As Double
                Dim rho As Double = 1
                Dim F As Double = 1
                If MyI.UnitSystem = 1 Then
                    rho = 1.94 * gWater / 62.4
                    F = 0.001
                Else
                    rho = 1000
                    F = 0.001
                    F *= DetermineUnitConvertorStress(2, MyI.UnitSystem)
                End If
                Dim u As Double = 0.5 * rho * Cd * v ^ 2 * F
                If v <> 0 Then
                    MyXML.Add_SimpleEqual("v", "el." & Math.Round(EL, 4), Math.Round(v, 3), MyI.UnitL & "/sec")
                    MyXML.Add_ThreeParameterMerge("p", "flow.EL." & Math.Round(EL, 4), "0.5 p", "water", "", "", "", "c", "d", "", "", "v", "", "0.5", "", Math.Round(u, MyI.RoundF + 1), MyI.UnitS & " from Eq. 5.4.3.1")
                End If
                Return u
            End Function
            ''' <summary>
            ''' Types 1 and 5 give 1.2. Types 2 and 6 give 2, or 2.5 for diagonal flow. Every other
            ''' type gives 2.
            ''' </summary>
            Public Shared Function DragCoefficientSteelShape(ByRef SHAPE_TYPE As Integer, ByVal FlowIsDiagonal As Boolean) As Double
                Select Case SHAPE_TYPE
                    Case 1, 5 'ROUND
                        Return 1.2
                    Case 2, 6 'Rect
                        If FlowIsDiagonal = True Then Return 2.5
                        Return 2
                End Select
                Return 2
            End Function
            ''' <summary>
            ''' Types 4, 7, 8 and 10 give 1.2. Type 0 gives 2.5 for diagonal flow, else 1.6 when
            ''' RectWallLongToFlow, else 2. Types 5, 6 and 9 and all others end at the final 2.
            ''' </summary>
            Public Shared Function DragCoefficientConcreteShape(ByRef SHAPE_TYPE As Integer, ByVal FlowIsDiagonal As Boolean, ByVal RectWallLongToFlow As Boolean) As Double
                Select Case SHAPE_TYPE
                    Case 4, 7, 8, 10 'ROUND
                        Return 1.2
                    Case 0 'Rect
                        If FlowIsDiagonal = True Then Return 2.5
                        If RectWallLongToFlow = True Then Return 1.6
                        Return 2
                    Case 5
                    Case 6
                    Case 9
                End Select
                Return 2
            End Function
            ''' <summary>
            ''' Uses the ratio B / df: 1.25 at or below 12, 2.0 at or above 120, and read between
            ''' those points with Find_VALinBetweenX otherwise. Example: B 1000 and df 5 give 200,
            ''' so 2.0; B 48 and df 6 give 8, so 1.25. The flood routine only calls this with df
            ''' above zero.
            ''' </summary>
            Public Shared Function DragCoefficientRectlinearStructures(ByRef B As Double, ByRef df As Double) As Double
                'in asce7-10 cd for bulkheads and rigid walls 30.8-3
                Dim BDratio As Double = B / df
                If BDratio <= 12 Then Return 1.25
                If BDratio >= 120 Then Return 2.0
                Return Find_VALinBetweenX(BDratio, 12, 1.25, 120, 2)
            End Function
            ''' <summary>
            ''' Uses the same density and factor as WaterDragPressure, multiplied by the area B x Df
            ''' to give a force, and writes nothing to the report.
            ''' </summary>
            Public Shared Function WaterDragForce(ByRef MyI As ProjectInformation, ByRef v As Double, ByRef Cd As Double, ByRef gWater As Double, ByRef B As Double, ByRef Df As Double) As Double
                Dim rho As Double = 1
                Dim F As Double = 1
                If MyI.UnitSystem = 1 Then
                    rho = 1.94 * gWater / 62.4
                    F = 0.001
                Else
                    rho = 1000
                    F = 0.001
                    F *= DetermineUnitConvertorStress(2, MyI.UnitSystem)
                End If
                Return 0.5 * rho * F * Cd * v ^ 2 * (B * Df)
            End Function
            ''' <summary>
            ''' There is one debris impact line load (Type 15) per wall, and it is shared by all
            ''' stages. It is created on the first call only. Later calls reuse it and update only
            ''' Px, Z and IsActive for stage MyN.
            ''' </summary>
            Public Shared Sub AdjustVesselImpactLoad(ByRef FL As FloodAnalysisSettings, ByRef df As Double, ByRef Windex As Integer, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef DR_SIDE As Integer, ByRef MyXML As MyXML_Result)
                ' Finds the wall's load by Type 15, IsOnWall and WallIndex. A new load gets
                ' per-stage arrays from RedimStages and is added to DS.LineLoads only after its
                ' stage elevation is set.
                If FL.DebrisImpactMode = FloodAnalysisSettings.DebrisMode_None Then Exit Sub
                Dim LL As LineLoad = Nothing
                For Each o As LineLoad In DS.LineLoads
                    If o.Type = 15 And o.IsOnWall = True Then
                        If o.WallIndex = Windex Then
                            LL = o
                            Exit For
                        End If
                    End If
                Next
                Dim NEW_LL As Boolean = False
                If LL Is Nothing Then
                    NEW_LL = True
                    LL = New LineLoad
                    LL.RedimStages(DS.GetNumberOfStages)
                    LL.IsActive(MyN) = True
                    LL.name = "Debris impact load"
                    LL.Type = 15 'this is the new debris impact load
                End If
                Dim ElevLine As Double = 0
                Dim WallX As Double = DS.Staging(Windex).MyWall.X
                Dim SurfaceX As Double = DS.Staging(Windex).S(MyN).SurfaceR(0).X
                Dim WWleftS As Double
                Dim WWrightS As Double
                DS.Staging(Windex).S(MyN).GetLeftRightWaterElev(WWleftS, WWrightS, WallX)
                ' The load elevation is the water surface on the loaded side plus HoverGWTtoApply,
                ' rounded to 3 places and capped at WallTopActive. LL.X is set only when the load
                ' is created: at WallX for a left side (-1 or 0) and at the first SurfaceR point
                ' for a right side. Later stages keep that X.
                Select Case DR_SIDE
                    Case -1, 0
                        ElevLine = WWleftS + FL.HoverGWTtoApply
                        If NEW_LL = True Then LL.X = WallX
                    Case 1
                        ElevLine = WWrightS + FL.HoverGWTtoApply
                        If NEW_LL = True Then LL.X = SurfaceX
                End Select
                ElevLine = Math.Round(ElevLine, 3)
                ElevLine = Math.Min(ElevLine, DS.Staging(Windex).S(MyN).WallTopActive)
                LL.Z(MyN) = ElevLine
                If NEW_LL = True Then
                    LL.WallIndex = Windex
                    LL.IsOnWall = True
                    ' Added only once, so the search above finds this load on every later call for
                    ' the same wall.
                    DS.LineLoads.Add(LL)
                End If
                'Here we adjust the distribution over the width using simple logic group user and detail
                Dim B As Double = DS.MyWall(Windex).S
                If FL.DebrisImpactDistribution = FloodAnalysisSettings.DebrisImpactDistribution_User Then
                    If FL.DebrisDistributionWidth > 0 Then B = FL.DebrisDistributionWidth
                End If

                If DS.MyWall(Windex).UseRT_Wall = True Then
                    If DS.Staging(Windex).RT_Wal.Type = 2 Or DS.Staging(Windex).RT_Wal.Type = 3 Then
                        B = Math.Max(DS.Staging(Windex).RT_Wal.WidthH, 1)
                    End If
                End If

                ' DebrisImpactLoad is given False for DistanceFromEdge, so the stagnation
                ' coefficient it uses comes out as 1.
                Dim FFLOAD As Double = DebrisImpactLoad(FL, df, DS.ProjectInfo, MyXML, B, False)
                ' Px is force per width with its sign opposite to DR_SIDE. A force of 45.6 over B
                ' 8 gives +5.7 for a left side (-1) and -5.7 for a right side (+1); a side of 0
                ' gives 0.
                LL.Px(MyN) = Math.Round(FFLOAD * (0 - DR_SIDE) / B, DS.ProjectInfo.RoundF + 2)
                ' The name records the force and width only for the stage that created the load.
                If NEW_LL = True Then LL.name &= " " & Math.Round(FFLOAD, DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitF & " over " & Math.Round(B, 3) & DS.ProjectInfo.UnitL
                LL.IsActive(MyN) = True
            End Sub
            ''' <summary>
            ''' Returns 0 for None or any unknown mode, and a fixed vessel force for SimpleVessel.
            ''' The ASCE type and user modes use the detailed formula with flow velocity, depth
            ''' coefficient and stagnation coefficient. ASCE type takes weight and stiffness from
            ''' the debris table, and user mode takes Wdebris and Ke_debris. Only those two formula
            ''' modes depend on df and BuildingWidth.
            ''' </summary>
            Public Shared Function DebrisImpactLoad(ByRef o As FloodAnalysisSettings, ByRef df As Double, ByRef myI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef BuildingWidth As Double, ByRef DistanceFromEdge As Boolean) As Double
                'This may use imperial untis
                Select Case o.DebrisImpactMode
                    Case FloodAnalysisSettings.DebrisMode_None
                        MyXML.Add_SimpleText("Debris impact not specified")
                        Return 0
                    Case FloodAnalysisSettings.DebrisMode_SimpleVessel
                        MyXML.Add_SimpleText("Debris specified for small vessel:")
                        Return DebrisImpactSmallVessel(myI, MyXML)
                    Case FloodAnalysisSettings.DebrisMode_ASCE7_TYP
                        MyXML.Add_SimpleText("Debris specified for ASCE 7-22 impact types:")
                        Dim Vz As Double = FloodLoadCalculatorASCE7.GetFloodVelocityMax(o, df, myI, MyXML)
                        ' The depth coefficient and velocity come from the same df, so a shallow
                        ' flow lowers the force twice: through Cr and through the velocity.
                        Dim Cr As Double = Cr_DebrisDepthCoefficient(df, myI)
                        Dim CsDS As Double = Cs_DebrisVelocityStagnationCoeff(BuildingWidth, DistanceFromEdge, myI)
                        Dim Cs As Double = CsDS
                        MyXML.Add_SimpleEqual("C", "r", Math.Round(Cr, 3), " debris depth coefficient")
                        MyXML.Add_SimpleEqual("C", "s", Math.Round(Cs, 3), " debris velocity stagnation coefficient")
                        Dim wDebris As Double
                        Dim Ke_debris As Double
                        ' Weight and stiffness are filled by reference, already converted to
                        ' project units.
                        SetTypicalMinimumDebrisProperties(wDebris, Ke_debris, o.DebrisASCETYPE, myI, MyXML)
                        Return DebrisImpactDetailedEQ(Vz, wDebris, Cr, Cs, Ke_debris, myI, MyXML)
                    Case FloodAnalysisSettings.DebrisMode_User
                        MyXML.Add_SimpleText("Debris specified for ASCE 7-22 user load:")
                        'Fd = Co. v . Cr Cs (Ke mDebris)^0.5
                        Dim Vz As Double = FloodLoadCalculatorASCE7.GetFloodVelocityMax(o, df, myI, MyXML)
                        Dim Cr As Double = Cr_DebrisDepthCoefficient(df, myI)
                        Dim CsDS As Double = Cs_DebrisVelocityStagnationCoeff(BuildingWidth, DistanceFromEdge, myI)
                        Dim Cs As Double = CsDS
                        Dim wDebris As Double = o.Wdebris
                        Dim Ke_debris As Double = o.Ke_debris
                        MyXML.Add_SimpleEqual("C", "r", Math.Round(Cr, 3), " debris depth coefficient")
                        MyXML.Add_SimpleEqual("C", "s", Math.Round(Cs, 3), " debris velocity stagnation coefficient")
                        MyXML.Add_SimpleEqual("w", "debris", Math.Round(wDebris, myI.RoundF), myI.UnitF & " user defined")
                        MyXML.Add_SimpleEqual("k", "e.debris", Math.Round(Ke_debris, myI.RoundF + 1), myI.UnitF & "/" & myI.UnitL & " user defined")

                        Return DebrisImpactDetailedEQ(Vz, wDebris, Cr, Cs, Ke_debris, myI, MyXML)
                End Select
                Return 0
            End Function
            ''' <summary>
            ''' 45.6 is the 0.8 x 57 product in kips that the report line quotes. When UnitSystem is
            ''' above 1 it is converted with DetermineUnitConvertorForce(1, UnitSystem).
            ''' </summary>
            Public Shared Function DebrisImpactSmallVessel(ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
                Dim ImpactFromVessel As Double = 45.6 'Kips
                If MyI.UnitSystem > 1 Then ImpactFromVessel *= DetermineUnitConvertorForce(1, MyI.UnitSystem)
                MyXML.Add_SimpleEqual("F", "impact", Math.Round(ImpactFromVessel, MyI.RoundF), " from 0.8 x 57 kips ASCE 7-22 Eq. 5.4-19")
                Return ImpactFromVessel
            End Function
            ''' <summary>
            ''' Fd = 0.8 x V x Cr x Cs x sqrt(Ke x m). Example: V 5, m 2.5, Cr 1, Cs 1 and Ke 360
            ''' give sqrt(900) = 30, and 0.8 x 5 x 30 = 120. A zero in any factor gives 0.
            ''' </summary>
            Public Shared Function DebrisImpactDetailedEQ(ByRef V As Double, ByRef mDebris As Double, ByRef Cr As Double, ByRef Cs As Double, ByRef Ke As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
                'Fd = Co. v . Cr Cs (Ke mDebris)^0.5	0.8*v*Cr*Cs*(Ke*m)^0.5
                Dim Co As Double = 0.8
                Dim Fd As Double = Co * V * Cr * Cs * (Ke * mDebris) ^ 0.5
                MyXML.Add_SimpleEqual("C", "o", "0.8", " ")
                MyXML.Add_SimpleEqual("F", "impact", "Co v Cr Cs (Ke wDebris)^0.5 = " & Math.Round(Fd, MyI.RoundF), MyI.UnitF & " ASCE 7-22 eq")
                Return Fd
            End Function
            ''' <summary>
            ''' Returns 1 at or above 5 ft (1.52 m) and 0 at or below 1 ft (0.3 m), and reads
            ''' between them with Find_VALinBetweenX. The upper test runs first. Example, imperial:
            ''' depth 6 gives 1 and depth 0.5 gives 0.
            ''' </summary>
            Public Shared Function Cr_DebrisDepthCoefficient(ByRef depthFlood As Double, ByRef MyI As ProjectInformation) As Double
                Dim Hw As Double = 5
                Dim Wd As Double = 1
                If MyI.UnitSystem > 1 Then
                    Hw = 1.52
                    Wd = 0.3
                End If

                If depthFlood >= Hw Then Return 1
                If depthFlood <= Wd Then Return 0
                Return Find_VALinBetweenX(depthFlood, Wd, 0, Hw, 1)
            End Function
            Public Shared Function Cs_DebrisVelocityStagnationCoeff(ByRef B_buildingWidth As Double, ByRef distanceFromEdge As Double, ByRef MyI As ProjectInformation) As Double
                'Cs = 1 for case that there is not an open space that is at least equal or width of building to for the debris to run up on the building.
                'Cs = 0.5 fore case where there is an open space that is at least equal or width of building to for water to run up on the building.
                Dim clearAwayFromStructure_10ft As Double = 0.2 * B_buildingWidth 'default to 10 ft, or 20 percent of width of building.
                ' X1 is the larger of 10 ft (3.048 m) and 0.2 x building width, so a width of 100
                ' gives 20. A distance at or within X1 returns 1 and a farther one returns 0.5.
                ' DebrisImpactLoad passes a Boolean, which arrives as 0 or -1; both are within X1,
                ' so that path always gets 1.
                Dim X1 As Double = 10
                If MyI.UnitSystem > 1 Then X1 = 3.048
                X1 = Math.Max(X1, clearAwayFromStructure_10ft)
                If distanceFromEdge <= X1 Then Return 1
                Return 0.5
            End Function
            ''' <summary>
            ''' Sets weight and stiffness by debris type from values in kips and kips/ft, and logs
            ''' them in those units first. When UnitSystem is above 1, weight is converted with the
            ''' force factor and stiffness with the force factor divided by 0.3048. Type 6 and
            ''' unlisted types leave weight -1 and stiffness 0, so the detailed impact force comes
            ''' out 0.
            ''' </summary>
            Public Shared Sub SetTypicalMinimumDebrisProperties(ByRef Wdebris As Double, ByRef Ke As Double, ByRef TYPE_DEBRIS As Integer, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result)
                Dim Title As String = "load type not defined"
                Dim WeightDebris As Double
                Dim Stiffness As Double
                Select Case TYPE_DEBRIS
                    Case 0
                        Title = "Wood log pole debris"
                        WeightDebris = 1.0
                        Stiffness = 4200.0
                    Case 1
                        Title = "Passenger vehicle debris"
                        WeightDebris = 2.4
                        Stiffness = 72.0
                    Case 2
                        Title = "Small vessel debris"
                        WeightDebris = 2.5
                        Stiffness = 360.0
                    Case 3
                        Title = "20 ft shipping container debris"
                        WeightDebris = 5
                        Stiffness = 2940.0
                    Case 4
                        Title = "40 ft shipping container debris"
                        WeightDebris = 8.4
                        Stiffness = 2040.0
                    Case 5
                        Title = "Large timber debris"
                        WeightDebris = 4
                        Stiffness = 8200.0
                    Case Else
                        WeightDebris = -1
                End Select
                Dim TestDS As String = Title & " weight and stiffness for impact load calculation:"
                MyXML.Add_SimpleText(TestDS)
                MyXML.Add_SimpleEqual("w", "debris", Math.Round(WeightDebris, 2), " kips per ASCE 7-22 table")
                MyXML.Add_SimpleEqual("k", "e.debris", Math.Round(Stiffness, 2), " kips/ft per ASCE 7-22 table")

                If MyI.UnitSystem > 1 Then
                    WeightDebris = WeightDebris * DetermineUnitConvertorForce(1, MyI.UnitSystem)
                    Stiffness = Stiffness * (DetermineUnitConvertorForce(1, MyI.UnitSystem) / 0.3048)
                    MyXML.Add_SimpleEqual("w", "debris", Math.Round(WeightDebris, MyI.RoundF), MyI.UnitF & " per ASCE 7-22 table")
                    MyXML.Add_SimpleEqual("k", "e.debris", Math.Round(Stiffness, MyI.RoundF + 1), MyI.UnitF & "/" & MyI.UnitL & " per ASCE 7-22 table")
                End If
                Wdebris = WeightDebris
                Ke = Stiffness
            End Sub
            ''' <summary>
            ''' Returns 2 unless a case below sets a section-specific value. Type 0 is only examined
            ''' when the soldier-pile option is on. Types 1, 2 and 5 to 11 and any unlisted type
            ''' keep 2.
            ''' </summary>
            Public Shared Function GetDragCoefficientWallType(ByRef w As Wall, ByRef MyI As ProjectInformation, ByVal OptConsiderSoldierPileWithoutLagging As Boolean) As Double
                Dim Cd As Double = 2
                Select Case w.WallType
                    Case 0
                        If OptConsiderSoldierPileWithoutLagging = True Then
                            Dim RW_Beam As Boolean, RW_BeamDist As Double
                            ' A reinforced-concrete section uses its first diaphragm's shape.
                            ' Otherwise, when the rounded w.W matches Beam.D x ConvDX, the steel
                            ' shape is used; anything else is treated as round concrete and gets
                            ' 1.2.
                            If WallUsesRConcrete(w, RW_Beam, RW_BeamDist, MyI) Then
                                Dim NearRectangle As Boolean = False
                                If w.W > w.Swater Then NearRectangle = True 'We can add more code, but if there is any concrete below water then we assume the element is a rectangle
                                Cd = DragCoefficientConcreteShape(w.Diaphragm(0).Type, False, NearRectangle)
                            Else
                                If Math.Round(w.W, 3) = Math.Round(w.Beam.D * MyI.ConvDX, 3) Then
                                    Cd = DragCoefficientSteelShape(w.Beam.Type, False)
                                Else
                                    Cd = DragCoefficientConcreteShape(4, False, False)
                                End If
                            End If
                        End If
                    Case 1
                    Case 2
                    Case 3
                        ' Type 3 becomes 1.2 (round concrete) only when w.S exceeds w.Swater.
                        If w.S > w.Swater Then 'If this particular layer has overtopping then we check if it uses concrete
                            Cd = DragCoefficientConcreteShape(4, False, False)
                        End If
                    Case 4
                        ' Type 4 uses the first diaphragm's shape when w.S exceeds w.Swater.
                        ' RectWallLongToFlow is set when w.W also exceeds w.Swater, so a
                        ' rectangular diaphragm then gives 1.6.
                        If w.S > w.Swater Then 'If this particular layer has overtopping then we check if it uses concrete
                            Dim RectWallLongToFlow As Boolean = False 'assume no given we apply this wall on both sides
                            If w.W > w.Swater Then RectWallLongToFlow = True
                            Cd = DragCoefficientConcreteShape(w.Diaphragm(0).Type, False, RectWallLongToFlow)
                        End If
                        'BD is typically smaller than face of slurry wall
                    Case 5
                    Case 6
                    Case 7
                    Case 8
                    Case 9
                    Case 10
                    Case 11
                End Select
                Return Cd
            End Function
            ''' <summary>
            ''' Returns w.S minus w.Swater, floored at 0: 8 and 2 give 6, while 2 and 8 give 0. A
            ''' result of 0 turns debris damming off in the flood routine.
            ''' </summary>
            Public Shared Function ReturnClearDistance(ByRef w As Wall) As Double
                Dim clear As Double = 0
                'Assumes only dam if this is below water and if area is not overtopped.
                clear = w.S - w.Swater
                clear = Math.Max(clear, 0)
                Return clear
            End Function
        End Class

        ''' <summary>
        ''' Settings holder made of public fields, with integer constants naming the values they
        ''' accept, plus copying, an XML round trip and unit scaling. The flood routines read it
        ''' through each stage's FloodSettings.
        ''' </summary>
        Public Class FloodAnalysisSettings
            Public Const RISK_CATEGORY_I As Integer = 0
            Public Const RISK_CATEGORY_II As Integer = 1
            Public Const RISK_CATEGORY_III As Integer = 2
            Public Const RISK_CATEGORY_IV As Integer = 3
            Public Const LOCATION_TYPE_GULFMEXICO As Integer = 0
            Public Const LOCATION_TYPE_OTHERCOASTAL As Integer = 1
            Public Const LOCATION_TYPE_GREATLAKES As Integer = 2
            Public Const LOCATION_TYPE_RIVERINE As Integer = 3
            Public Const DEBRIS_TYPE_WOOD_LOG_POLE As Integer = 0
            Public Const DEBRIS_TYPE_PASSENGER_VEHICLE As Integer = 1
            Public Const DEBRIS_TYPE_SMALL_VESSEL As Integer = 2
            Public Const DEBRIS_TYPE_20_FT_SHIPPING_CONTAINER As Integer = 3
            Public Const DEBRIS_TYPE_40_FT_SHIPPING_CONTAINER As Integer = 4
            Public Const DEBRIS_TYPE_LARGE_TIMBER As Integer = 5
            Public Const DEBRIS_TYPE_SHIP_BARGES As Integer = 6

            ''' <summary>
            ''' Selects the velocity source in GetFloodVelocityMax. NOT_PERFORMED yields zero
            ''' velocity, and with it zero flow pressures.
            ''' </summary>
            Public CalculationMode As Integer
            Public Const CALC_MODE_NOT_PERFORMED As Integer = 0
            Public Const CALC_MODE_ASCE7_22 As Integer = 1
            Public Const CALC_MODE_UserVelocity As Integer = 2
            Public Vuser As Double
            ''' <summary>
            ''' Values 0 to 2 match the three cases of the velocity-distribution switch in the flood
            ''' routine, where 1 starts from zero velocity at ground.
            ''' </summary>
            Public WaterVelocityDistribution As Integer
            Public Const WATERV_EQUAL As Integer = 0
            Public Const WATER_TRIANG As Integer = 1
            Public Const WATER_TRAP As Integer = 2
            ''' <summary>
            ''' Percent of the surface velocity used at ground when WaterVelocityDistribution is 2;
            ''' 75 gives three quarters.
            ''' </summary>
            Public VbasePercent As Double

            ''' <summary>
            ''' Zero-based, to match the lookups in CMRI and CvMax; the report label shows
            ''' RiskCategory + 1.
            ''' </summary>
            Public RiskCategory As Integer 'as ASCE 7 10
            Public LocationType As Integer 'gulf enclosed, other enclosed, non enclose (other coastal), riverine
            Public WaterElevationMode As Integer
            Public Const WATEREL_MODEL As Integer = 0
            Public Const WATEREL_ALLSIDES As Integer = 1
            Public Const WATEREL_LEFT As Integer = 2
            Public Const WATEREL_RIGHT As Integer = 3

            Public DSLR As Double
            Public Zdatum As Double
            Public SWEL100 As Double
            Public CMRI_MODE As Integer
            Public Const CMRI_MODE_USER As Integer = 0
            Public Const CMRI_MODE_ASCE7_22 As Integer = 1
            Public CMRI As Double 'this is like zdatum, swell
            ''' <summary>
            ''' 0 uses the fixed Cd, 1 the width-to-depth rule, and 2 per-node values from the wall
            ''' type.
            ''' </summary>
            Public DragCoefficientMode As Integer
            Public Const DragCoefficient_User As Integer = 0
            Public Const DragCoefficient_LinearStructure As Integer = 1
            Public Const DragCoefficient_AUTO As Integer = 2 'automatically assign based on wall shape

            Public Cd As Double

            ''' <summary>
            ''' A mode above None makes the flood routine create the impact line load.
            ''' DebrisASCETYPE selects a row in SetTypicalMinimumDebrisProperties, and Wdebris and
            ''' Ke_debris are read only in user mode.
            ''' </summary>
            Public DebrisImpactMode As Integer
            Public DebrisASCETYPE As Integer
            Public Const DebrisMode_None As Integer = 0
            Public Const DebrisMode_SimpleVessel As Integer = 1
            Public Const DebrisMode_ASCE7_TYP As Integer = 2 'here we have the 8 debris sizes and stiffness
            Public Const DebrisMode_User As Integer = 3
            Public Wdebris As Double
            Public Ke_debris As Double

            'end debirs type
            Public HoverGWTtoApply As Double
            ''' <summary>
            ''' None turns damming off, User takes Ccx_User, and any other value uses the
            ''' clear-distance rule.
            ''' </summary>
            Public DebrisDamningClosureMode As Integer
            Public Const DebrisDamning_None As Integer = 0
            Public Const DebrisDamning_ASCE7_22 As Integer = 1
            Public Const DebrisDamning_User As Integer = 2
            Public Ccx_User As Double 'closure factor for damming of debris if granted
            ''' <summary>
            ''' FULL dams every flooded node down to ground; USER dams only the top DebrisHeightUser
            ''' below the water surface.
            ''' </summary>
            Public DebrisDamningHeightMode As Integer
            Public Const DebrisHeight_FULL As Integer = 0
            Public Const DebrisHeight_USER As Integer = 1

            Public DebrisHeightUser As Double

            ''' <summary>
            ''' These values match cases 0, 1 and 2 of the side switch in the flood routine.
            ''' </summary>
            Public WallSideMode As Integer
            Public Const WallSide_Auto As Integer = 0
            Public Const WallSide_Left As Integer = 1
            Public Const WallSide_Right As Integer = 2

            ''' <summary>
            ''' WallSpacing spreads the impact force over DS.MyWall(Windex).S; User switches to
            ''' DebrisDistributionWidth only when that width is positive.
            ''' </summary>
            Public DebrisImpactDistribution As Integer 'this affects how broadly the debris impact load is distributed.
            Public Const DebrisImpactDistribution_WallSpacing As Integer = 0
            Public Const DebrisImpactDistribution_User As Integer = 1
            Public DebrisDistributionWidth As Double

            ''' <summary>
            ''' Defaults are no calculation, a user drag coefficient of 2, no debris impact, a user
            ''' closure ratio of 0.7 and full damming height. HoverGWTtoApply is not assigned and
            ''' starts at 0. LocationType starts at 1 (other coastal), so IsCoastal is True by
            ''' default.
            ''' </summary>
            Public Sub New()
                'only fill out the parameters that are not default
                CalculationMode = CALC_MODE_NOT_PERFORMED
                Vuser = 0
                WaterVelocityDistribution = WATERV_EQUAL
                VbasePercent = 75
                RiskCategory = RISK_CATEGORY_I
                LocationType = 1
                WaterElevationMode = WATEREL_MODEL
                DSLR = 0
                Zdatum = 0
                SWEL100 = 0.0
                CMRI_MODE = CMRI_MODE_USER
                CMRI = 1.0 'this is like zdatum, swell
                DragCoefficientMode = DragCoefficient_User
                Cd = 2
                DebrisImpactMode = DebrisMode_None
                DebrisASCETYPE = DEBRIS_TYPE_SMALL_VESSEL
                Wdebris = 0
                Ke_debris = 0
                DebrisDamningClosureMode = DebrisDamning_User
                Ccx_User = 0.7
                DebrisDamningHeightMode = DebrisHeight_FULL
                DebrisHeightUser = 0
                WallSideMode = WallSide_Auto
                DebrisImpactDistribution = DebrisImpactDistribution_WallSpacing
                DebrisDistributionWidth = 1.0
            End Sub
            ''' <summary>
            ''' Only Great Lakes and riverine return False. Every other value, including unknown
            ''' ones, counts as coastal for the wall-factor lookup in the flood routine.
            ''' </summary>
            Public Function IsCoastal() As Boolean
                'Idea here is that we correct for coastal and tropical storm events but that we cannot do much for
                'riverine settings
                Select Case LocationType
                    Case LOCATION_TYPE_GREATLAKES, LOCATION_TYPE_RIVERINE
                        Return False
                End Select
                Return True
            End Function
            ''' <summary>
            ''' Copies each public field one by one. All of them are value types, so the copy shares
            ''' no state with the original. A new field must be added here, in WriteToXML and in
            ''' ReadXML, or it will be lost.
            ''' </summary>
            Public Function Clone() As FloodAnalysisSettings
                Dim o As New FloodAnalysisSettings
                o.CalculationMode = CalculationMode
                o.Vuser = Vuser
                o.WaterVelocityDistribution = WaterVelocityDistribution
                o.VbasePercent = VbasePercent
                o.RiskCategory = RiskCategory
                o.LocationType = LocationType
                o.DSLR = DSLR
                o.Zdatum = Zdatum
                o.SWEL100 = SWEL100
                o.CMRI_MODE = CMRI_MODE
                o.CMRI = CMRI
                o.DragCoefficientMode = DragCoefficientMode
                o.Cd = Cd
                o.DebrisImpactMode = DebrisImpactMode
                o.DebrisASCETYPE = DebrisASCETYPE
                o.Wdebris = Wdebris
                o.Ke_debris = Ke_debris
                o.HoverGWTtoApply = HoverGWTtoApply
                o.DebrisDamningClosureMode = DebrisDamningClosureMode
                o.Ccx_User = Ccx_User
                o.DebrisDamningHeightMode = DebrisDamningHeightMode
                o.DebrisHeightUser = DebrisHeightUser
                o.WallSideMode = WallSideMode
                o.WaterElevationMode = WaterElevationMode
                o.DebrisDistributionWidth = DebrisDistributionWidth
                o.DebrisImpactDistribution = DebrisImpactDistribution
                Return o
            End Function
            ''' <summary>
            ''' Writes one child element per field under GENNAME, carrying the ID attribute, with
            ''' element names exactly as ReadXML matches them.
            ''' </summary>
            Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional GENNAME As String = "FloodAnalysisSettings")
                w.WriteStartElement(GENNAME)
                w.WriteAttributeString("ID", ID)
                w.WriteElementString("CalculationMode", CalculationMode)
                w.WriteElementString("Vuser", Vuser)
                w.WriteElementString("WaterVelocityDistribution", WaterVelocityDistribution)
                w.WriteElementString("VbasePercent", VbasePercent)
                w.WriteElementString("RiskCategory", RiskCategory)
                w.WriteElementString("LocationType", LocationType)
                w.WriteElementString("DSLR", DSLR)
                w.WriteElementString("Zdatum", Zdatum)
                w.WriteElementString("SWEL100", SWEL100)
                w.WriteElementString("CMRI_MODE", CMRI_MODE)
                w.WriteElementString("CMRI", CMRI)
                w.WriteElementString("DragCoefficientMode", DragCoefficientMode)
                w.WriteElementString("Cd", Cd)
                w.WriteElementString("DebrisImpactMode", DebrisImpactMode)
                w.WriteElementString("DebrisASCETYPE", DebrisASCETYPE)
                w.WriteElementString("Wdebris", Wdebris)
                w.WriteElementString("Ke_debris", Ke_debris)
                w.WriteElementString("HoverGWTtoApply", HoverGWTtoApply)
                w.WriteElementString("DebrisDamningClosureMode", DebrisDamningClosureMode)
                w.WriteElementString("Ccx_User", Ccx_User)
                w.WriteElementString("DebrisDamningHeightMode", DebrisDamningHeightMode)
                w.WriteElementString("DebrisHeightUser", DebrisHeightUser)
                w.WriteElementString("WallSideMode", WallSideMode)
                w.WriteElementString("WaterElevationMode", WaterElevationMode)
                w.WriteElementString("DebrisDistributionWidth", DebrisDistributionWidth)
                w.WriteElementString("DebrisImpactDistribution", DebrisImpactDistribution)
                w.WriteEndElement()
            End Sub
            ''' <summary>
            ''' Assigns fields by element name with implicit conversion from text. Unknown elements
            ''' are ignored and absent ones keep their current values, so reading into a new
            ''' instance leaves constructor defaults for them. Text that cannot convert to the field
            ''' type throws InvalidCastException.
            ''' </summary>
            Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
                For Each n As Xml.XmlNode In wn
                    Select Case n.LocalName
                        Case "CalculationMode"
                            CalculationMode = n.InnerText
                        Case "Vuser"
                            Vuser = n.InnerText
                        Case "WaterVelocityDistribution"
                            WaterVelocityDistribution = n.InnerText
                        Case "VbasePercent"
                            VbasePercent = n.InnerText
                        Case "RiskCategory"
                            RiskCategory = n.InnerText
                        Case "LocationType"
                            LocationType = n.InnerText
                        Case "DSLR"
                            DSLR = n.InnerText
                        Case "Zdatum"
                            Zdatum = n.InnerText
                        Case "SWEL100"
                            SWEL100 = n.InnerText
                        Case "CMRI_MODE"
                            CMRI_MODE = n.InnerText
                        Case "CMRI"
                            CMRI = n.InnerText
                        Case "DragCoefficientMode"
                            DragCoefficientMode = n.InnerText
                        Case "Cd"
                            Cd = n.InnerText
                        Case "DebrisImpactMode"
                            DebrisImpactMode = n.InnerText
                        Case "DebrisASCETYPE"
                            DebrisASCETYPE = n.InnerText
                        Case "Wdebris"
                            Wdebris = n.InnerText
                        Case "Ke_debris"
                            Ke_debris = n.InnerText
                        Case "HoverGWTtoApply"
                            HoverGWTtoApply = n.InnerText
                        Case "DebrisDamningClosureMode"
                            DebrisDamningClosureMode = n.InnerText
                        Case "Ccx_User"
                            Ccx_User = n.InnerText
                        Case "DebrisDamningHeightMode"
                            DebrisDamningHeightMode = n.InnerText
                        Case "DebrisHeightUser"
                            DebrisHeightUser = n.InnerText
                        Case "WallSideMode"
                            WallSideMode = n.InnerText
                        Case "WaterElevationMode"
                            WaterElevationMode = n.InnerText
                        Case "DebrisDistributionWidth"
                            DebrisDistributionWidth = n.InnerText
                        Case "DebrisImpactDistribution"
                            DebrisImpactDistribution = n.InnerText
                    End Select
                Next
            End Sub


            ''' <summary>
            ''' Builds the risk-category suffix for report labels. It is empty unless the mode is
            ''' ASCE7_22, the elevation mode is not MODEL and SWEL100 differs from Zdatum.
            ''' RiskCategory 2 gives " (SWELL.CAT 3)", since + binds tighter than &amp;. The LEFT
            ''' and RIGHT modes return it only for MyWallSide -1 and 1.
            ''' </summary>
            Public Function WaterElevationSwellString(ByRef MyWallSide As Integer) As String
                If Me.CalculationMode <> CALC_MODE_ASCE7_22 Then Return ""
                If Me.WaterElevationMode = WATEREL_MODEL Then Return ""
                If Me.SWEL100 = Zdatum Then Return ""
                Dim Revalut As String = " (SWELL.CAT " & RiskCategory + 1 & ")"
                Select Case WaterElevationMode
                    Case WATEREL_ALLSIDES
                        Return Revalut
                    Case WATEREL_LEFT
                        If MyWallSide = -1 Then Return Revalut
                        Return ""
                    Case WATEREL_RIGHT
                        If MyWallSide = 1 Then Return Revalut
                        Return ""
                End Select
                Return ""
            End Function

            ''' <summary>
            ''' Length-valued fields are multiplied by U.L, Wdebris by U.F and Ke_debris by U.F /
            ''' U.L. Rounding runs only after all scaling: lengths to U.rL places and both debris
            ''' values to U.rF places. Fields not listed, such as Cd, VbasePercent and Ccx_User, are
            ''' left unscaled.
            ''' </summary>
            Public Sub ModifyUnits(ByRef U As UnitConversion, DoRound As Boolean)
                Me.SWEL100 *= U.L 'we do not round to avoid accumulating error
                Me.Vuser *= U.L
                Me.DebrisHeightUser *= U.L
                Me.Zdatum *= U.L
                Me.DSLR *= U.L
                Me.DebrisDistributionWidth *= U.L
                Me.Wdebris *= U.F
                Me.Ke_debris *= U.F / U.L
                Me.HoverGWTtoApply *= U.L
                If DoRound = True Then
                    Me.SWEL100 = Math.Round(Me.SWEL100, U.rL)
                    Me.Vuser = Math.Round(Vuser, U.rL)
                    Me.DebrisHeightUser = Math.Round(Me.DebrisHeightUser, U.rL)
                    Me.Zdatum = Math.Round(Zdatum, U.rL)
                    Me.DSLR = Math.Round(Me.DSLR, U.rL)
                    Me.DebrisDistributionWidth = Math.Round(DebrisDistributionWidth, U.rL)
                    Me.Wdebris = Math.Round(Wdebris, U.rF)
                    Me.Ke_debris = Math.Round(Ke_debris, U.rF)
                    Me.HoverGWTtoApply = Math.Round(HoverGWTtoApply, U.rL)
                End If
            End Sub
        End Class
    End Module
End Namespace
