' Works out bending, axial, hoop and combined stress ratios, minimum drilling-fluid pressures and
' ground settlement for the points of one stage result of a bored pipe or utility alignment. Each
' routine reads the points in r.PT (or RES.PT / res.PT) and writes its results back into the same
' point objects. Each one picks its steel or HDPE branch from the TYPE of the utility section
' whose tag matches the alignment. The combined-stress routine reads the bending stresses, so
' PerformBendingAnalysis must run first. Both routines read the INST fields filled earlier, such
' as CurveRadius, TotalThrustToPoint and the pressures.
Namespace DEEPEX2014
Partial Module MOD_MicroTunnelHYDcalculator


    Partial Class MicroTunnelHydraulicFractureCalculator

        Public Sub PerformBendingAnalysis(ByRef r As HydFractureStageResults, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep, ByRef u As SubwayAlignment)


            ' Bending needs a curve radius, which exists only at interior points. With two or
            ' fewer points there are none, so the first and last points are never written here.
            If r.PT.Count <= 2 Then Exit Sub


            ' The steel modulus from Project3D.Steel(0) is the fallback when no utility section
            ' matches the tag. UtyType then stays 0, so the steel branch runs.
            Dim ES As Double = Project3D.Steel(0).E
            Dim Uty As UtilitySection = UtilitySection.ReturnFromTag(P3.UtilitySections, u.UtilitySectionTag)
            Dim UtyType As Integer = 0
            If Uty IsNot Nothing Then
                ES = Uty.BM.E
                UtyType = Uty.TYPE
            End If
            Select Case UtyType
                Case 0
                    ' Steel has one modulus for all conditions, so the operational bending stress
                    ' is simply copied from the installation value.
                    For N = 1 To r.PT.Count - 2

                        ' A zero radius is treated as a straight run with no bending. Dividing by
                        ' it in PipeBendingStress would give an infinite stress.
                        If r.PT(N).INST.CurveRadius = 0 Then
                            r.PT(N).INST.BendingStress = 0
                        Else
                            r.PT(N).INST.BendingStress = PipeBendingStress(ES, r.PT(N).INST.CurveRadius, r.PT(N).Rpipe, MyI)
                        End If
                        r.PT(N).INST.BendingStressOperational = r.PT(N).INST.BendingStress
                    Next
                Case 1
                    '    '''''''''''''''''''''''''
                    'HDPE BENDING
                    '    '''''''''''''''''''''''''
                    Dim i As Integer = HDPE_Material.ReturnIndexFromTag(P3.HPDE_Materials, Uty.MATERIAL_NAME)
                    ' The reference-time modulus is scaled by creep ratios for the short
                    ' installation period and for the design life.
                    Dim mat As HDPE_Material = P3.HPDE_Materials(i).Clone()

                    ' All three times are built from the same default DateTime, so the OA values
                    ' differ only by the added span and can be compared by GetChangeRatioFromEref.
                    Dim Eref_OA As Double = New DateTime().AddYears(50).ToOADate
                    Dim eInstall_OA As Double = New DateTime().AddHours(HDPE_InstallTimeHours).ToOADate
                    Dim eOperaton_OA As Double = New DateTime().AddYears(HDPE_DesignLife).ToOADate
                    Dim Ratio_In As Double = mat.GetChangeRatioFromEref(Eref_OA, eInstall_OA)
                    Dim Ratio_OP As Double = mat.GetChangeRatioFromEref(Eref_OA, eOperaton_OA)


                    For N = 1 To r.PT.Count - 2
                        ' Each interior point gets its modulus at its own installation and
                        ' operating temperatures. So two points with the same radius can have
                        ' different bending stresses.
                        Dim M1 As HDPE_MaterialPoint = mat.ReturnMaterialPointAtTemperature(r.PT(N).Temperature_Install)
                        Dim M2 As HDPE_MaterialPoint = mat.ReturnMaterialPointAtTemperature(r.PT(N).Temperature_Operate)

                        M1.E *= Ratio_In
                        M2.E *= Ratio_OP

                        If r.PT(N).INST.CurveRadius = 0 Then
                            r.PT(N).INST.BendingStress = 0
                            r.PT(N).INST.BendingStressOperational = 0
                        Else
                            r.PT(N).INST.BendingStress = PipeBendingStress(M1.E, r.PT(N).INST.CurveRadius, r.PT(N).Rpipe, MyI)
                            r.PT(N).INST.BendingStressOperational = PipeBendingStress(M2.E, r.PT(N).INST.CurveRadius, r.PT(N).Rpipe, MyI)
                        End If
                    Next
            End Select


        End Sub
        Public Sub PerformCombinedStressAnalysis(ByRef r As HydFractureStageResults, ByRef MyI As ProjectInformation, ByRef u As SubwayAlignment, ByRef P3 As Project3D_Deep, ByRef nST As Integer, Optional IsFEM As Boolean = False)

            Dim Uty As UtilitySection = UtilitySection.ReturnFromTag(P3.UtilitySections, u.UtilitySectionTag)
            Dim UtyType As Integer = 0
            If Uty IsNot Nothing Then UtyType = Uty.TYPE

            ' CkInst and CkOper choose which checks run. When nST is the alignment's first active
            ' stage, both run. Otherwise, installation runs only if this result's own stage r.MyN
            ' is the first active stage, and operation runs in every other case.
            Dim firstActivestage As Integer = u.ReturnFirstActiveStage(nST)
            Dim CkInst As Boolean = False
            Dim CkOper As Boolean = False

            If firstActivestage = nST Then
                CkInst = True
                CkOper = True
            Else
                If r.MyN = firstActivestage Then
                    CkInst = True
                Else
                    CkOper = True
                End If
            End If
            '    'determine which pipe to use STEEL
            Dim S As SteelBeam = Nothing
            S = GetSteelBeamFromSubwayAlignment(u, P3)

            'CALCULATE AXIAL/BENDING/AND COMBINED STRESSES 
            For N As Integer = 0 To r.PT.Count - 1
                ' Every point is processed here, including the ends, unlike the bending loop. The
                ' axial stress is the accumulated thrust divided by the steel section area.
                r.PT(N).INST.AxialStress = PipeAxialStress(S, r.PT(N).INST.TotalThrustToPoint, MyI)
                ' The installation pressure is whichever is larger: earth pressure plus pore
                ' pressure u, or the drilling-fluid pressure uFluid. Example: ReturnPe 30, u 20,
                ' uFluid 60 gives pEXT 60.
                r.PT(N).INST.pEXT = Math.Max(r.PT(N).INST.ReturnPe + r.PT(N).u, r.PT(N).uFluid)
                ' The operational pressure leaves out drilling fluid and adds the surcharge q
                ' instead.
                r.PT(N).INST.pEXToperational = r.PT(N).INST.ReturnPe + r.PT(N).u + r.PT(N).INST.q
            Next

            'Add temperature induced loads
            If TemperatureCalc > 0 And CkOper Then
                ' Temperature loads belong only to the operating phase, so they are skipped when
                ' only installation is checked.
                AddTemperatureStress(Uty, r, P3)

            End If

            'CALCULATE COMBINED STRESS RATIOS
            Select Case UtyType
                Case 0
                    ' Utility types other than 0 and 1 get no stress ratios here, though the
                    ' pressures and axial stress above are still written.
                    SetStressChecksSteel(r, S, P3, CkInst, CkOper, IsFEM)
                Case 1
                    SetHDPEstressChecks(r, Uty, P3, CkInst, CkOper)

            End Select


        End Sub
        ''' <summary>
        ''' Returns the radius of the circle through three points as abc/(4·area), with the area
        ''' from Heron's formula. Example: points (0,0,0), (1,0,0), (0,1,0) give a = √2, b = c = 1,
        ''' area 0.5 and r ≈ 0.707. Collinear points give zero area and so an infinite radius, and
        ''' rounding can make the Heron product slightly negative, which gives NaN.
        ''' </summary>
        Function CalculateCurveRadius(ByVal N1 As Node3D, ByVal N2 As Node3D, ByVal N3 As Node3D) As Double
            Dim a = Node_Distance(N2, N3)
            Dim b = Node_Distance(N1, N3)
            Dim c = Node_Distance(N1, N2)
            Dim s = (a + b + c) / 2
            Dim area = Math.Sqrt(s * (s - a) * (s - b) * (s - c))
            Dim r = (a * b * c) / (4 * area)
            Return r
        End Function
        ''' <summary>
        ''' Compares the cross-product magnitude, |v1||v2|sinθ, against a percentage of the mean
        ''' vector length. Example: v1 = (10,0,0) and v2 = (10,1,0) give a cross magnitude of 10.
        ''' With a 5% tolerance the limit is about 0.50, so the nodes are not collinear.
        ''' </summary>
        Function AreNodesCollinear(ByVal N1 As Node3D, ByVal N2 As Node3D, ByVal N3 As Node3D, ByVal tolerancePercentage As Double) As Boolean

            ' Vectors from N1 to N2 and N1 to N3
            Dim vector1 As Node3D = New Node3D(N2.X - N1.X, N2.Y - N1.Y, N2.Z - N1.Z)
            Dim vector2 As Node3D = New Node3D(N3.X - N1.X, N3.Y - N1.Y, N3.Z - N1.Z)

            ' Cross product of vector1 and vector2
            Dim crossProduct As Node3D = New Node3D(
            vector1.Y * vector2.Z - vector1.Z * vector2.Y,
            vector1.Z * vector2.X - vector1.X * vector2.Z,
            vector1.X * vector2.Y - vector1.Y * vector2.X
        )

            ' Magnitude of the cross product
            Dim crossProductMagnitude As Double = Math.Sqrt(
            Math.Pow(crossProduct.X, 2) +
            Math.Pow(crossProduct.Y, 2) +
            Math.Pow(crossProduct.Z, 2)
        )

            ' Magnitudes of vector1 and vector2
            Dim vector1Magnitude As Double = Math.Sqrt(
            Math.Pow(vector1.X, 2) +
            Math.Pow(vector1.Y, 2) +
            Math.Pow(vector1.Z, 2)
        )

            Dim vector2Magnitude As Double = Math.Sqrt(
            Math.Pow(vector2.X, 2) +
            Math.Pow(vector2.Y, 2) +
            Math.Pow(vector2.Z, 2)
        )

            ' Determine the average magnitude of vector1 and vector2
            Dim averageMagnitude As Double = (vector1Magnitude + vector2Magnitude) / 2.0

            ' Calculate the tolerance in absolute units for the estimation
            Dim tolerance = averageMagnitude * tolerancePercentage / 100.0

            ' Given the small angles, the magnitude of the cross product should be close to zero.
            Return crossProductMagnitude <= tolerance

        End Function
        ''' <summary>
        ''' The ConvLD factors cancel, so this reduces to Es·ConvFY·Rpipe/R. Example: Es 200000,
        ''' Rpipe 0.5, R 500 and unit factors of 1 give 200.
        ''' </summary>
        Function PipeBendingStress(ByRef Es As Double, ByRef R As Double, ByRef Rpipe As Double, ByRef MyI As ProjectInformation) As Double
            Return Rpipe * 2 * MyI.ConvLD * Es * MyI.ConvFY / (2 * R * MyI.ConvLD)

        End Function
        Function PipeAxialStress(ByRef s As SteelBeam, ByRef Ftension As Double, ByRef MyI As ProjectInformation) As Double
            Return Ftension / s.A
        End Function
        ''' <summary>
        ''' StressCheckMax takes the larger of the installation and operation ratios. A phase that
        ''' is skipped keeps whatever ratio that point already held.
        ''' </summary>
        Sub SetStressChecksSteel(ByRef r As HydFractureStageResults, ByRef s As SteelBeam, ByRef P3 As Project3D_Deep, ByVal CheckInstallation As Boolean, ByVal CheckOperation As Boolean, ByVal UseFEM As Boolean)

            'CHECK STRESS CHECKS ANSI - INSTALLATION 
            If CheckInstallation Then
                For N As Integer = 0 To r.PT.Count - 1

                    r.PT(N).INST.StressCheckInstallation = ANSI_CombinedCheckAtPointInstallation(s, r.PT(N).INST.pEXT, _
                       r.PT(N).INST.AxialStress, _
                       r.PT(N).INST.BendingStress, _
                       P3.GeneralInfo)

                Next

            End If

            'CHECK STRESS CHECKS ANSI - OPERATIONAL  
            If CheckOperation Then
                ' The CEPA routine receives tag 2 when results come from FEM and tag 1 otherwise.
                ' It also receives a fixed 0.3 and the steel modulus.
                Dim CEPA_Tag = 1
                If UseFEM Then CEPA_Tag = 2
                For N As Integer = 0 To r.PT.Count - 1

                    r.PT(N).INST.StressCheckANSI_OPER = ANSI_CombinedCheckAtPointInstallation(s, r.PT(N).INST.pEXToperational, _
                           r.PT(N).INST.AxialStressOperational, _
                           r.PT(N).INST.BendingStress, _
                           P3.GeneralInfo)


                    r.PT(N).INST.StressCheckCEPA = CEPA_StressChecks(r.PT(N), s, 0.3, s.E, P3.GeneralInfo, CEPA_Tag)
                    ' The operational ratio is whichever of the ANSI and CEPA ratios is worse.
                    r.PT(N).INST.StressCheckOperation = Math.Max(r.PT(N).INST.StressCheckANSI_OPER, r.PT(N).INST.StressCheckCEPA)
                Next

            End If
            'SET MAX STRESS CHECK
            For N As Integer = 0 To r.PT.Count - 1
                r.PT(N).INST.StressCheckMax = Math.Max(r.PT(N).INST.StressCheckInstallation, r.PT(N).INST.StressCheckOperation)

            Next
        End Sub

        ''' <summary>
        ''' The value passed as Ftension is the axial stress from PipeAxialStress, not a force. The
        ''' result is the largest of four ratios: combined axial plus bending, combined with hoop
        ''' action, hoop against 0.67 of the buckling stress, and axial against 0.45 Fy.
        ''' </summary>
        Function ANSI_CombinedCheckAtPointInstallation(ByRef s As SteelBeam, ByRef pEXT As Double, ByRef Ftension As Double, ByRef MyFbendingStress As Double, ByRef MyI As ProjectInformation) As Double

            Dim Fb As Double = ANSI_2000_fb(s, MyI)
            Dim Fc As Double = ANSI_Buckling_Fc(s, MyI)

            ' The hoop stress is p·D/(2t). In unit system 1 it is also divided by ConvLD².
            Dim FHind As Double = pEXT * s.D / (2 * s.tP)

            Dim F As Double = s.Fy * MyI.ConvFY
            Dim ft As Double = Ftension

            If MyI.UnitSystem = 1 Then
                FHind = FHind * (1 / (MyI.ConvLD ^ 2))

            End If

            Dim sc1 As Double = ANSI_CombinedCheckSimple(F, ft, MyFbendingStress, Fb)
            Dim sc2 As Double = ANSI_CombinedCheckWithHoopAction(F, MyFbendingStress, ft, FHind, Fc)
            Dim sc3 As Double = Math.Abs(FHind / (0.67 * Fc))
            Dim sc4 As Double = Math.Abs(ft) / (0.45 * F)

            Dim sc As Double = Math.Max(sc1, sc2)
            sc = Math.Max(sc, sc3)
            sc = Math.Max(sc, sc4)

            Return sc

        End Function

        ''' <summary>
        ''' The allowable bending stress is chosen by the D/t ratio against cutoffs that fall as Fy
        ''' rises. Example: Fy 60 gives cutoffs of 25000 and 50000, so D/t of 100 returns
        ''' 0.75·Fy·ConvFY.
        ''' </summary>
        Function ANSI_2000_fb(ByRef s As SteelBeam, ByRef MyI As ProjectInformation) As Double

            Dim DT As Double = s.D / s.tP
            Dim Fy As Double = s.Fy
            If MyI.UnitSystem <> 1 Then
                ' Outside unit system 1, Fy is converted with RCsolver.Return_FcKsi before the
                ' cutoffs are computed. The returned stresses still use the original s.Fy.
                Fy = RCsolver.Return_FcKsi(Fy, MyI)
            End If

            Dim DT1cutoff As Double = 1500000 / Fy
            If DT <= DT1cutoff Then
                Return 0.75 * s.Fy * MyI.ConvFY
            End If

            Dim DT2cutoff As Double = 3000000 / Fy
            If DT <= DT2cutoff Then
                Return (0.84 - (1.74 * s.Fy * s.D / (s.E * s.tP))) * s.Fy * MyI.ConvFY
            End If
            ' The fixed cutoff of 300 is reached only when 3,000,000/Fy is below 300, that is when
            ' Fy is above 10000.
            Dim DT3cutoff As Double = 300
            If DT <= DT3cutoff Then
                Return (0.72 - 0.58 * s.Fy * s.D / (s.E * s.tP)) * s.Fy * MyI.ConvFY
            End If

            ' Past every cutoff, the tiny allowable makes the bending term in
            ' ANSI_CombinedCheckSimple very large, so the point reads as failing.
            Return 0.00001
        End Function
        Function HoopMinThickness(ByRef s As SteelBeam, ByRef Pext As Double, ByRef MyI As ProjectInformation) As Double

            'HOOP STRESS - CALCULATE MINIMUM REQUIRED THICKNESS
            Dim pAPP As Double = Pext
            Dim Es As Double = s.E * MyI.ConvFY * MyI.ConvLD ^ 2
            Return s.D / (12 * (864 * pAPP / Es) ^ (1 / 3))
        End Function


        ''' <summary>
        ''' Starts from the elastic buckling stress 0.88E(t/D)² and moves to reduced formulas as it
        ''' passes 0.55, 1.6 and 6.2 times Fy. Above 6.2Fy it returns Fy. Example: E 29000, Fy 35,
        ''' t/D 0.02 gives 10.21, which is below 19.25, so 10.21 is returned.
        ''' </summary>
        Function ANSI_Buckling_Fc(ByRef s As SteelBeam, ByRef MyI As ProjectInformation) As Double
            Dim E As Double = s.E * MyI.ConvFY
            Dim FC1 As Double = 0.88 * E * (s.tP / s.D) ^ 2

            Dim Fy As Double = s.Fy * MyI.ConvFY

            Dim FC2 As Double = 0.55 * s.Fy * MyI.ConvFY
            If FC1 <= FC2 Then Return FC1

            Dim FC3 As Double = 1.6 * s.Fy * MyI.ConvFY
            If FC1 <= FC3 Then Return 0.45 * Fy + 0.18 * FC1

            Dim FC4 As Double = 6.2 * s.Fy * MyI.ConvFY
            If FC1 <= FC4 Then
                Return 1.31 * s.Fy * MyI.ConvFY / (1.15 + (s.Fy * MyI.ConvFY) / FC1)
            End If
            Return Fy

        End Function
        Function ANSI_CombinedCheckSimple(ByRef Fy As Double, ByRef ft As Double, ByRef Myfb As Double, ByVal Fb As Double) As Double



            ' A non-positive allowable returns 100, so the point is reported as far over the limit
            ' instead of dividing by zero.
            If Fb <= 0 Then Return 100
            If Fy <= 0 Then Return 100
            Return Math.Abs(ft / (0.9 * Fy)) + Math.Abs(Myfb / Fb)

        End Function
        ''' <summary>
        ''' Returns the squared-form interaction value, without a square root, using a fixed Poisson
        ''' coupling of 0.3. Example: ft 10, fb 20, fhoop 10, Fy 50, Fhc 40 give a1 0.625 and b1
        ''' 0.375, so the result is 0.390625 + 0.140625 + 0.140625 = 0.671875.
        ''' </summary>
        Function ANSI_CombinedCheckWithHoopAction(ByRef Fy As Double, ByRef fb As Double, ByRef ft As Double, ByRef fhoop As Double, ByRef Fhc As Double) As Double

            Dim a1 As Double = (Math.Abs(ft) + Math.Abs(fb) - 0.5 * Math.Abs(fhoop)) * 1.25 / Fy
            Dim b1 As Double = Math.Abs(1.5 * fhoop / Fhc)

            Dim V As Double = 0.3
            Dim val As Double = a1 ^ 2 + b1 ^ 2 + 2 * V * Math.Abs(a1) * b1

            Return val

        End Function

        ''' <summary>
        ''' Walks the bore from the entry end chosen by StartsFromMinX and adds up the segment
        ''' lengths. Each point gets the pressure needed to push fluid back over the length drilled
        ''' so far. The entry point itself is never assigned pMIN.
        ''' </summary>
        Sub CalculateMinDrillingPressures(ByRef res As HydFractureStageResults, ByRef MyI As ProjectInformation, ByRef p As SubwayAlignment)
            'set units
            Dim Q As Double = ConvertMudFlowRateToLsec(MudFlowRate, MyI)
            Dim mp1 As Double = ConvertViscosityToFsec(FluidViscocity, MyI)
            Dim ty As Double = ConvertFluidYieldStress(tFluid, MyI)

            Dim N0 As Integer
            Dim N1 As Integer
            Dim MyIdir As Integer = 1

            N0 = 1
            N1 = res.PT.Count - 1
            If Not p.HYDsettings.StartsFromMinX Then
                ' In reverse the loop runs from Count-2 down to 0, and PT(N - MyIdir) becomes
                ' PT(N+1). So each step still pairs a point with its neighbour on the side already
                ' drilled.
                N0 = res.PT.Count - 2
                N1 = 0
                MyIdir = -1
            End If




            ' Lbore starts at zero as a VB default and grows by each segment. Example: three
            ' points 10 apart give 10 at the second point and 20 at the third.
            Dim Lbore As Double
            Dim Dbore As Double = p.DiameterDXdrilling * MyI.ConvDX
            Dim Dpipe As Double = p.DiameterBorePipe * MyI.ConvDX

            For N = N0 To N1 Step MyIdir
                Dim curPT As HYDfractureResultPoint = res.PT(N - MyIdir)
                Dim nxtPT As HYDfractureResultPoint = res.PT(N)
                Dim ds As Double = Node_Distance(curPT.PT, nxtPT.PT)

                Dim uFluid As Double = nxtPT.uFluid
                Lbore += ds
                nxtPT.pMIN = PminDrillingPressure(Q, Dbore, Dpipe, mp1, ty, Lbore, uFluid, MyI)
            Next


        End Sub

        ''' <summary>
        ''' The rate is divided by 60 and then scaled by a factor set by the unit system.
        ''' </summary>
        Public Shared Function ConvertMudFlowRateToLsec(ByRef Q As Double, ByRef MyI As ProjectInformation) As Double
            Dim mudFlowrate_lSec As Double = Q / 60

            Select Case MyI.UnitSystem
                Case 1
                    Return mudFlowrate_lSec * 0.133681
                Case Else
                    Return mudFlowrate_lSec * 0.001
            End Select

        End Function


        Public Shared Function ConvertViscosityToFsec(ByRef viscosity_cP As Double, ByRef MyI As ProjectInformation) As Double
            If MyI.UnitSystem = 1 Then
                Return viscosity_cP * 0.0000208854
            Else
                Dim x As Double = viscosity_cP * 0.001
                Return x * DetermineUnitConvertorStress(2, MyI.UnitSystem)
            End If
        End Function
        ''' <summary>
        ''' The function has no As clause, so it returns Object. The caller converts it back to
        ''' Double when assigning it to ty.
        ''' </summary>
        Public Shared Function ConvertFluidYieldStress(ByRef tInit As Double, ByRef MyI As ProjectInformation)
            Dim x As Double = tInit

            Select Case MyI.UnitSystem
                Case 1
                    Return x / 10000000.0
                Case Else
                    x = x * 0.001
                    Return x * DetermineUnitConvertorStress(2, MyI.UnitSystem)
            End Select


        End Function
        ''' <summary>
        ''' Everything depends on the annular gap BoreDiam − dPipe. A gap of zero divides by zero
        ''' and gives an infinite or NaN pressure. Pmin is the fluid pressure uFluid plus the bore
        ''' length times the viscous and yield gradients.
        ''' </summary>
        Function PminDrillingPressure(ByRef Q As Double, BoreDiam As Double, ByRef dPipe As Double, ByRef mp1 As Double, ByRef ty As Double, ByRef Lbore As Double, ByRef uFluid As Double, ByRef MyI As ProjectInformation) As Double

            Dim v As Double = Q / (0.785 * (BoreDiam - dPipe) ^ 2)
            Dim tv As Double = mp1 * v / (BoreDiam - dPipe) ^ 2
            Dim ty2 As Double = ty / (BoreDiam - dPipe)
            Dim Pmin As Double = uFluid + Lbore * (tv + ty2)

            Return Pmin
        End Function

        Sub PerformSettlement2D(ByRef RES As HydFractureStageResults, ByRef DS As DesignSection, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep, ByRef u As SubwayAlignment)

            ' Settlement runs only when SettlementMode is positive. Otherwise the earlier
            ' SettlementDX values stay as they were.
            If SettlementMode <= 0 Then Exit Sub

            PerformSettlement2D_Basic(DS, RES.MyN, RES, MySoils, P3, u)
        End Sub
        Public Shared Sub PerformSettlement2D_Basic(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef RES As HydFractureStageResults, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep, ByRef u As SubwayAlignment)


            'REMOVE PREVIOUS SETTLEMENT POINTS VALUES
            For Each pt In RES.PT
                pt.SettlementDX = 0
            Next

            If u.DiameterBorePipe <= 0 Or u.DiameterDXdrilling <= 0 Then Exit Sub
            ' Settlement is computed only when the drilled diameter is larger than the pipe, both
            ' being positive.
            If u.DiameterDXdrilling <= u.DiameterBorePipe Then Exit Sub

            'COMPUTE SETTLEMENT AND TRANSFER TO THE x-plane ARRAY
            For Each pt In RES.PT

                ' Each point is evaluated alone, as a single node at its own plan position. The
                ' node is placed at the ground surface elevation taken from the design section for
                ' stage MyN, with one zero in the q list.
                Dim NODESxp = New List(Of NODE)
                Dim zx = Y_SurfaceGeneral(MyN, pt.PT.X, DS, P3)
                NODESxp.Add(New NODE(False) With {.X = pt.PT.X, .Y = pt.PT.Y, .Z = zx})
                Dim q As New List(Of Double)
                q.Add(0)
                pt.SettlementDX = TunnelSettlementCalculator.SetSettlementOnArrayPointsFromHDD_2D(MyN, pt, u, NODESxp, DS.ProjectInfo, DS, MySoils, P3, q)

            Next

        End Sub

        Sub PerformSettlement3D(ByRef RES As HydFractureStageResults, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep, ByRef u As SubwayAlignment)
            ' This is the 3D counterpart of PerformSettlement2D, with the same SettlementMode
            ' gate.
            If SettlementMode <= 0 Then Exit Sub


            PerformSettlement3D_Basic(RES.MyN, RES, MySoils, P3, u)
        End Sub

        Public Shared Sub PerformSettlement3D_Basic(ByRef MyN As Integer, ByRef RES As HydFractureStageResults, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep, ByRef u As SubwayAlignment)


            'REMOVE PREVIOUS SETTLEMENT POINTS VALUES
            For Each pt In RES.PT
                pt.SettlementDX = 0
            Next

            If u.DiameterBorePipe <= 0 Or u.DiameterDXdrilling <= 0 Then Exit Sub
            If u.DiameterDXdrilling <= u.DiameterBorePipe Then Exit Sub

            'COMPUTE SETTLEMENT AND TRANSFER TO THE x-plane ARRAY  
            Dim Z_old As Double = 0
            For Each pt In RES.PT


                Dim NODESxp = New List(Of NODE)
                ' In 3D the node elevation is the point's own stored ground level, not a value
                ' from a design section. Z_old is passed starting at zero.
                Dim Z = pt.ELground
                NODESxp.Add(New NODE(False) With {.X = pt.PT.X, .Y = pt.PT.Y, .Z = Z})
                Dim q As New List(Of Double)
                q.Add(0)
                pt.SettlementDX = TunnelSettlementCalculator.SetSettlementOnArrayPointsFromHDD_3D(MyN, pt, u, NODESxp, P3.GeneralInfo, Z_old, MySoils, P3, q)

            Next


        End Sub

        Sub SetHDPEstressChecks(ByRef RES As HydFractureStageResults, ByRef u As UtilitySection, ByRef P3 As Project3D_Deep, ByVal CheckInstallation As Boolean, ByVal CheckOperation As Boolean)
            Dim DS As DesignSection = P3.DesignSections(0)
            ' The fluid unit weight comes from the first water entry of the first design section,
            ' scaled by ConvG. It is used only for the buoyancy deformation.
            Dim gw As Double = DS.Water(0).g * P3.GeneralInfo.ConvG


            Dim i As Integer = HDPE_Material.ReturnIndexFromTag(P3.HPDE_Materials, u.MATERIAL_NAME)
            ' The material is looked up and cloned once, then shared by every point of the result.
            Dim mat As HDPE_Material = P3.HPDE_Materials(i).Clone()

            For Each pt In RES.PT
                SetHDPEstressChecksAtPT(pt, u, P3.GeneralInfo, mat, gw, CheckInstallation, CheckOperation)
            Next

        End Sub

        Sub SetHDPEstressChecksAtPT(ByRef PT As HYDfractureResultPoint, ByRef u As UtilitySection, ByRef MyI As ProjectInformation, ByRef mat As HDPE_Material, ByRef gw As Double, ByVal CheckInstallation As Boolean, ByVal CheckOperation As Boolean)

            'CALCULATE INITIAL PARAMETERS 
            Dim PHIallow As Double = HDPE_PHIallow_Install
            Dim DR As Double = u.BM.D / u.BM.tP
            ' The short-term factor is a step function of installation hours: up to 1 gives 1, up
            ' to 12 gives 0.95, up to 24 gives 0.91, and longer gives 0.75.
            Dim ftSt As Double = HDPE_ReturnInstall_FactorST(HDPE_InstallTimeHours)
            'GET MATERIAL POINTS 
            Dim mInstall As HDPE_MaterialPoint = mat.ReturnMaterialPointAtTemperature(PT.Temperature_Install)
            Dim mOper As HDPE_MaterialPoint = mat.ReturnMaterialPointAtTemperature(PT.Temperature_Operate)

            'PReset modulus for time of installation
            Dim Eref_OA As Double = New DateTime().AddYears(50).ToOADate
            Dim eInstall_OA As Double = New DateTime().AddHours(HDPE_InstallTimeHours).ToOADate
            Dim eOperaton_OA As Double = New DateTime().AddYears(HDPE_DesignLife).ToOADate
            Dim Ratio_In As Double = mat.GetChangeRatioFromEref(Eref_OA, eInstall_OA)
            Dim Ratio_OP As Double = mat.GetChangeRatioFromEref(Eref_OA, eOperaton_OA)
            Dim Eins As Double = mInstall.E * Ratio_In
            Dim Eope As Double = mOper.E * Ratio_OP

            Dim Sr As Double = HDPE_Sr()

            'CHECKS DURING INSTALLATION         
            If CheckInstallation Then


                Dim ov_install As Double = HDPE_PercentOvality(PT.INST.pEXT, DR, Eins)
                Dim BoyantDeformation As Double = HDPE_BoyantDeformationPercent(FluidDensityFactor * gw, u.BM.D, DR, Eins, MyI)
                'GET SHORT TERM TENSILE STRESS y 
                Dim ft_Install As Double = HDPE_ft(mInstall.Temperature, ftSt, PHIallow)
                'GET SHORT TERM TENSILE STRESS 
                Dim OvalityPrcntInstall As Double = HDPE_PercentOvality(PT.INST.pEXT, DR, Eins)
                'GET OVALITY DUE TO BENDING IF ANY
                Dim Ovality_bend = HDPE_OvalityReissnerEffect(u.BM.D, mat.vShortTerm, u.BM.tP, PT.INST.CurveRadius, MyI)

                PT.INST.BoyantDeflection_Install = BoyantDeformation
                PT.INST.DeflectionReissner_Install = Ovality_bend
                ' The total installation ovality, in percent, adds the pressure ovality, the
                ' bending ovality from the curve radius and the buoyancy deformation. Above 12
                ' percent, So becomes 0.
                PT.INST.OvalityTotal_Install = OvalityPrcntInstall + Ovality_bend + BoyantDeformation

                Dim SoInstall As Double = HDPE_OvalityCompensationFactor_So(PT.INST.OvalityTotal_Install)
                PT.INST.OvalityCompensationFactor_Install = SoInstall
                'GET THE CRITICAL BUCKLING PRESSURE 
                Dim PcriticalInstall As Double = HDPE_Critical_Pc(DR, Eins, mat.vShortTerm, SoInstall, Sr, MyI)
                ' If So is zero, the allowable pressure is zero and myChk1 becomes infinite for a
                ' positive pEXT.
                Dim PallowableInstall As Double = PcriticalInstall / HDPE_PcFS_Install
                PT.INST.PC_critical_Install_ALL = PallowableInstall
                PT.INST.PC_critical_Install_ULT = PcriticalInstall
                Dim myChk1 As Double = PT.INST.pEXT / PallowableInstall
                Dim SCapp As Double = PT.INST.BendingStress
                ' The tension capacity is what remains of the tensile strength after the bending
                ' stress, floored at zero. Example: ft 3.8 and bending 1.2 leave 2.6, so an axial
                ' stress of 1.3 gives a ratio of 0.5.
                Dim FtensionAllow As Double = Math.Max(ft_Install - Math.Abs(SCapp), 0.0)
                Dim FtensionApp As Double = PT.INST.TotalThrustToPoint
                Dim sigaxial = FtensionApp / u.BM.A
                Dim MyChk2 As Double = 0
                If FtensionAllow > 0 Then
                    MyChk2 = sigaxial / FtensionAllow
                Else
                    ' With no tension capacity left, the ratio is set to 100 instead of dividing
                    ' by zero.
                    MyChk2 = 100
                End If
                PT.INST.StressCheckInstallation = Math.Max(MyChk2, myChk1)
                ' The allowable pull force is the remaining tensile stress times the section area.
                PT.INST.PallowAxial = FtensionAllow * u.BM.A

            End If

            'CHECKS DURING OPERATION 
            If CheckOperation Then

                Dim ov_oper As Double = HDPE_PercentOvality(PT.INST.pEXToperational, DR, Eope)
                ' The operational check uses the long-term Poisson ratio and the creep-reduced
                ' modulus. It leaves out the buoyancy term used during installation.
                Dim Ovality_bend = HDPE_OvalityReissnerEffect(u.BM.D, mat.vLongTerm, u.BM.tP, PT.INST.CurveRadius, MyI)
                Dim SoOperation = HDPE_OvalityCompensationFactor_So(ov_oper + Ovality_bend)

                PT.INST.OvalityTotal_Oper = ov_oper + Ovality_bend
                Dim PcriticalOper As Double = HDPE_Critical_Pc(DR, Eope, mat.vLongTerm, SoOperation, Sr, MyI)
                Dim PallowableOper As Double = PcriticalOper / HDPE_PcFS_Operation
                Dim chk1 As Double = PT.INST.pEXToperational / PallowableOper
                Dim SCapp As Double = PT.INST.BendingStressOperational
                Dim ftB As Double = HDPE_ft(mOper.Temperature, ftSt, PHIallow)
                ' The operational tension check compares only the bending stress against the
                ' tensile strength at the operating temperature.
                Dim chk2 As Double = SCapp / ftB

                PT.INST.StressCheckOperation = Math.Max(chk1, chk2)
                PT.INST.PC_critical_Oper_ALL = PallowableOper
                PT.INST.PC_critical_Oper_ULT = PcriticalOper
            End If

            ' This runs even when neither phase is checked, so it combines whatever ratios the
            ' point already holds.
            PT.INST.StressCheckMax = Math.Max(PT.INST.StressCheckOperation, PT.INST.StressCheckInstallation)

        End Sub
        ''' <summary>
        ''' Example: D 0.5 with DR 11 gives a ratio of 25, so the minimum bend radius is 12.5.
        ''' </summary>
        Function MinBendRadiusHDPE(ByRef DlengthUnits As Double, ByRef DR As Double) As Double
            Dim Rp As Double = HDPE_MinBendRatio(DR)
            Return DlengthUnits * Rp

        End Function
        Function HDPE_MinBendRatio(ByRef DR As Double) As Double

            Dim Rp As Double

            ' The bands are edge-inclusive as written: DR of 9 gives 20, DR of 11 and 13.5 give
            ' 25, and DR of 17 gives 27. A NaN DR fails every test and returns 0.
            If DR <= 9 Then
                Rp = 20
            ElseIf DR > 9 And DR < 11 Then
                Rp = 22.5
            ElseIf DR >= 11 And DR <= 13.5 Then
                Rp = 25.0

            ElseIf DR > 13.5 And DR < 17 Then
                Rp = 26
            ElseIf DR >= 17 Then
                Rp = 27
            End If

            Return Rp

        End Function
        ''' <summary>
        ''' Callers pass the material point's Temperature value as Ft. Example: Ft 10, St 0.95 and
        ''' the default Sy of 0.4 give 3.8.
        ''' </summary>
        Public Shared Function HDPE_ft(ByRef Ft As Double, ByRef St As Double, Optional ByRef Sy As Double = 0.4) As Double
            Return Sy * St * Ft
        End Function
        ''' <summary>
        ''' Example with ConvFY 1: E 1000, v 0.45, DR 11, So 1 and Sr 0.65 give 2000/0.7975 × 0.001
        ''' × 0.65 ≈ 1.63.
        ''' </summary>
        Public Shared Function HDPE_Critical_Pc(ByRef DR As Double, ByRef E As Double, ByRef v As Double, ByRef So As Double, ByRef Sr As Double, ByRef MyI As ProjectInformation) As Double

            Return ((2 * E * MyI.ConvFY) / ((1 - v ^ 2))) * ((1 / (DR - 1)) ^ 3) * So * Sr

        End Function
        Public Shared Function HDPE_Pint(ByRef fh As Double, ByRef DR As Double) As Double

            Return (2 * fh / (DR - 1))

        End Function
        ''' <summary>
        ''' This is HDPE_Ovality times 100, so the result is a percentage. Example: Pe 0.01, DR 11,
        ''' E 1000 gives 15 × 0.01 × 1000 / 1000 = 0.15 percent.
        ''' </summary>
        Public Shared Function HDPE_PercentOvality(ByRef Pe As Double, ByRef DR As Double, ByRef E As Double) As Double

            Return (15 * Pe * (DR - 1) ^ 3) / E

        End Function
        Public Shared Function HDPE_Ovality(ByRef Pe As Double, ByRef DR As Double, ByRef E As Double) As Double
            'returns ovality in decimal
            Return (0.15 * Pe * (DR - 1) ^ 3) / E

        End Function
        Public Shared Function HDPE_BoyantDeformationPercent(ByVal mudWt As Double, ByRef D As Double, ByRef DR As Double, ByRef Elong As Double, ByRef MyI As ProjectInformation) As Double
            'E = Pa
            'D = variable per pipe diameter
            'DR = dimension ratio of HDPE pipe

            Dim C As Double = 1 / MyI.ConvLD ^ 3
            ' C converts the length unit cubed. The result is multiplied by 100 so it is in
            ' percent, matching the other ovality terms it is added to.
            Return (0.020327411984 * mudWt * C * D * (DR - 1) ^ 4) * 100 / (Elong * MyI.ConvFY * DR)

        End Function
        Public Shared Function HDPE_OvalityCompensationFactor_So(ByRef OvalityPercent As Double) As Double
            'obtain from table



            If OvalityPercent > 12 Then Return 0
            Dim OvalityArray As Double() = {0, 2.0, 4, 6, 8.0, 10, 12}
            Dim SoArray As Double() = {1, 0.85, 0.7, 0.55, 0.43, 0.36, 0.35}
            Dim So As Double
            Find_VALatX(OvalityArray, SoArray, OvalityPercent, So, 0)
            Return So

        End Function
        Public Shared Function HDPE_Sr() As Double
            ' A constant factor used in every call to HDPE_Critical_Pc.
            Return 0.65
        End Function
        Function HDPE_ReturnInstall_FactorST(ByRef TinstallHours As Double) As Double
            ' Example: an 8-hour installation is over 1 and within 12, so the factor is 0.95.
            If TinstallHours <= 1 Then Return 1
            If TinstallHours <= 12 Then Return 0.95
            If TinstallHours <= 24 Then Return 0.91
            Return 0.75

        End Function

    End Class
End Module
End Namespace
