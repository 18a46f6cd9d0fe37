' Reads the calculator's settings from XML and estimates, for a point on a bore path, the maximum
' fluid pressure pmax produced by PmaxFromEquation. ReadXML fills the mode and factor fields,
' including OverburdenMode, StrengthMode and FracEquation, which both pressure functions read, so
' settings should be loaded before any calculation. Both functions follow the same path: effective
' vertical stress at elevation z, the soil layer there, a copy of that soil adjusted for undrained
' state, and a confining stress k picked by OverburdenMode. They then take shear modulus G from E
' and Poisson's ratio and call PmaxFromEquation, either once at the point or at samples running
' upward to the rp max elevation. One works on a single boring with a hydrostatic pore pressure;
' the other finds a boring from a design section, takes stress from that section, and also stores
' a 3D vertical stress in the optional result object.
Imports DEEPEX2014.MODsoils

Namespace DEEPEX2014
Partial Module MOD_MicroTunnelHYDcalculator
    Partial Public Class MicroTunnelHydraulicFractureCalculator

#Region "Fracture equations"
        '0 minimum vertical overburden
        '1 50% Min, 50% average
        '0 pmax = minimum rp
        '1 pmax = average rp
        '2  pmax = minimum pmax from rp from checking all values along path

        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            ' Nodes are matched by LocalName, so a namespace prefix does not matter. Names not
            ' listed are ignored, missing nodes leave the current field values unchanged, and a
            ' repeated name overwrites the earlier value because the last node read wins.
            For Each t As Xml.XmlNode In wn
                Dim s As String = t.LocalName
                Select Case s
                    ' InnerText is a String assigned straight to each setting, so any non-String
                    ' field relies on VB's implicit conversion, and text that cannot convert
                    ' throws here, leaving the nodes after it unread.
                    Case "OverburdenMode" : OverburdenMode = t.InnerText
                    Case "StrengthMode" : StrengthMode = t.InnerText
                    Case "RpFactorClays" : RpFactorClays = t.InnerText
                    Case "RpFactorSands" : RpFactorSands = t.InnerText
                    Case "RpFactorSilts" : RpFactorSilts = t.InnerText
                    Case "RpFactorIntermediateGEO" : RpFactorIntermediateGEO = t.InnerText
                    Case "FluidDensityFactor" : FluidDensityFactor = t.InnerText
                    Case "HeadPressure" : HeadPressure = t.InnerText
                    Case "FS" : FS = t.InnerText
                    Case "FracEquation" : FracEquation = t.InnerText
                    Case "ThrustCalcMode" : ThrustCalcMode = t.InnerText
                    Case "TopArchingMode" : TopArchingMode = t.InnerText
                    Case "PointMode" : PointMode = t.InnerText
                    Case "AdhesionMode" : AdhesionMode = t.InnerText
                    Case "AdhesionPercent" : AdhesionPercent = t.InnerText
                    Case "DeltaPercent" : DeltaPercent = t.InnerText
                    Case "FluidDragResistance" : FluidDragResistance = t.InnerText
                    Case "KineticDragCalculationMode" : KineticDragCalculationMode = t.InnerText
                    Case "FluidHydrokineticPressure" : FluidHydrokineticPressure = t.InnerText
                    Case "HydrokineticCalcMode" : HydrokineticCalcMode = t.InnerText
                    Case "PipePercentFilled" : PipePercentFilled = t.InnerText
                    Case "PipeWeightMethod" : PipeWeightMethod = t.InnerText
                    Case "PipeUpliftMethod" : PipeUpliftMethod = t.InnerText
                    Case "InstallationStressCalculation" : InstallationStressCalculation = t.InnerText
                    Case "SettlementMode" : SettlementMode = t.InnerText
                    Case "MudFlowRate" : MudFlowRate = t.InnerText
                    Case "tFluid" : tFluid = t.InnerText
                    Case "FluidViscocity" : FluidViscocity = t.InnerText
                    Case "HDPE_PHIallow_Install" : HDPE_PHIallow_Install = t.InnerText
                    Case "HDPE_PHIallow_Operational" : HDPE_PHIallow_Operational = t.InnerText
                    Case "HDPE_InstallTimeHours" : HDPE_InstallTimeHours = t.InnerText
                    Case "HDPE_DesignLife" : HDPE_DesignLife = t.InnerText
                    Case "HDPE_PcFS_Install" : HDPE_PcFS_Install = t.InnerText
                    Case "HDPE_PcFS_Operation" : HDPE_PcFS_Operation = t.InnerText
                    Case "InstallationTemperature" : InstallationTemperature = t.InnerText
                    Case "OperationalTemperature" : OperationalTemperature = t.InnerText
                    Case "TemperatureCalc" : TemperatureCalc = t.InnerText
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Takes stress from SVE_BASE_BORING, using the caller's pore pressure u and undrained
        ''' mode. Returns -1 when z is in no layer, 0 for open water or zero effective stress,
        ''' otherwise pmax by StrengthMode. B needs at least two layers because MyLayers(1) is read.
        ''' </summary>
        Public Function CalculateHYDpressureDelftOnBoring(ByRef B As Boring, ByRef z As Double, ByRef ELW As Double, ByRef u As Double, ByRef q As Double,
                                           ByRef Ro As Double,
                                           ByRef MyI As ProjectInformation, ByRef SL As List(Of Soil), ByRef gw As Double,
                                           ByVal UndrainedMode As Integer, Optional ByVal res As HYDfractureResultPoint = Nothing) As Double
            'Find Effective stress at point along boring
            Dim s As Double = MOD_DeepCalculator.SVE_BASE_BORING(z, ELW, u, B, True, SL, MyI, gw)
            ' k holds the confining stress chosen by OverburdenMode, and every path sample below
            ' reuses this same point value.
            Dim k As Double 'calculation constant
            Dim h As Double = 0.5 'calculation constant

            'Find soil at point
            Dim index As Integer = B.LayerIndexAtEL(z)

            ' The negative-index check must come before any MyLayers access, and -1 tells the
            ' caller that no layer was found.
            If index < 0 Then Return (-1)

            ' The layer's soil is written into a new Soil object, and the undrained adjustment
            ' below works on that object rather than on the SL entry.
            Dim ri As New Soil(False)
            Dim mysoilIndex As Integer
            Dim myLayer As Integer

            SL(B.MyLayers(index).LayerIndx).CopyTo(ri, False, False)

            mysoilIndex = index
            myLayer = B.MyLayers(index).LayerIndx

            If ri.SoilType = SoilTypes.OpenWater Then Return (0)

            ' Depth is measured from the elevation of MyLayers(1) and scaled by the soil's factor,
            ' e.g. EL 100, z 90 and factor 0.5 give 5, so EL_RPMAX is 95 and the sampled zone runs
            ' upward from z.
            Dim MOD_RPMAX As Double = (B.MyLayers(1).EL - z) * ReturnRPmaxFactor(ri)
            Dim EL_RPMAX As Double = z + MOD_RPMAX 'EL that starts rp max distance
            AdjustSoilForUndrainedState(UndrainedMode, ri, ri)

            'Condition Overburden Stress
            'If requested, use 50% average of minimum (50%) and overburden
            'Specifically: s = 0.5(s + s*Ko)
            Dim Threshold As Double = 2
            ' Threshold is the elevation step for the path samples: 2 when UnitSystem is 1 or
            ' less, 0.5 above that.
            If MyI.UnitSystem > 1 Then Threshold = 0.5
            k = s
            ' With s = 100 and Ko = 0.5, mode 0 gives k = 100, mode 1 gives 75 and mode 2 gives
            ' 50. Mode 2 leaves k = s whenever Ko is at least 1, and any unlisted mode keeps the k
            ' = s set just above.
            Select Case OverburdenMode
                Case 0 'use perpendicular loading
                    k = s
                Case 2 'use min loading
                    k = System.Math.Min(k, s * B.MyLayers(index).Ko)

                Case 1 ' use 50% used min (50%) and perpendicular
                    k = (0.5) * (s + s * B.MyLayers(index).Ko)
            End Select


            'Condition modulus to equivalent Eu if needed
            Dim myUndrained As Boolean = True

            ' G = E / (2(1 + v)), e.g. E 10000 and v 0.3 give G about 3846. myUndrained is True on
            ' every call to PmaxFromEquation.
            Dim MOD_E As Double = SoilModel_ReturnE(ri, s, False)
            Dim MOD_G As Double = MOD_E / (2 * (1 + ri.v))

            'store results
            If Not res Is Nothing Then

                res.SoilIndex = myLayer
                res.RpMax = MOD_RPMAX
                res.FR = ri.FR
                res.c = ri.c
                res.E = MOD_E
                res.G = MOD_G
                res.sv = s
                res.sh = s * B.MyLayers(index).Ko
                res.u = u
                ' When res is given, this return leaves the point's soil and stress values in res
                ' but no pMAX; the check below handles calls without res.
                If s = 0 Then
                    Return 0
                End If
            End If

            ' Past this check StrengthMode picks the route: 0 is the point alone, 2 is the path
            ' minimum and 1 is the path average. Any other value matches no branch and the
            ' function ends returning 0, the Double default.
            If s = 0 Then Return (0)

            'GET PMAX
            If StrengthMode = 0 Then 'use minimum rp
                Dim pmax1 As Double = PmaxFromEquation(ri, k, MyI, MOD_G, myUndrained, Ro, MOD_RPMAX, u, FracEquation)
                If Not res Is Nothing Then res.pMAX = pmax1
                Return pmax1
            ElseIf StrengthMode = 2 Then
                'use minimum pmax from rp from along path
                Dim mypmax As Double = 100000000.0
                ' Samples run from z up to EL_RPMAX inclusive: z 90 to 95 at step 2 gives 90, 92
                ' and 94. If EL_RPMAX is below z, the body never runs and 100000000 is returned.
                ' Each sample recomputes E and G from its own stress, but k and u stay the values
                ' at z.
                For x As Double = z To EL_RPMAX Step Threshold
                    index = B.LayerIndexAtEL(x)

                    Dim ri2 As New Soil(False)
                    SL(B.MyLayers(index).LayerIndx).CopyTo(ri2, False, False)
                    AdjustSoilForUndrainedState(UndrainedMode, ri2, ri2)
                    ' Hydrostatic pore pressure is zero above ELW, e.g. ELW 100 and x 95 give 5 *
                    ' gw * ConvG.
                    Dim myu As Double = Math.Max((ELW - x), 0) * gw * MyI.ConvG
                    Dim s2 As Double = MOD_DeepCalculator.SVE_BASE_BORING(x, ELW, myu, B, True, SL, MyI, gw)
                    Dim mye As Double = SoilModel_ReturnE(ri2, s2, False)
                    Dim myg As Double = mye / (2 * (1 + ri2.v))
                    Dim p2 As Double = PmaxFromEquation(ri2, k, MyI, myg, myUndrained, Ro, MOD_RPMAX, u, FracEquation)
                    ' res is rewritten only when a sample is strictly lower than the running
                    ' minimum, so it ends with the governing sample's soil, while sv, sh and u
                    ' still describe z.
                    If p2 < mypmax Then
                        If Not res Is Nothing Then
                            res.SoilIndex = B.MyLayers(index).LayerIndx
                            res.RpMax = MOD_RPMAX
                            res.FR = ri2.FR
                            res.c = ri2.c
                            res.E = mye
                            res.G = myg
                            res.pMAX = p2
                        End If
                    End If
                    mypmax = Math.Min(mypmax, p2)
                Next x
                Return mypmax
            ElseIf StrengthMode = 1 Then ' use average soil parameters
                ' Mode 1 averages the per-sample pmax values rather than computing pmax from
                ' averaged properties. pmax 200, 300 and 250 give 250; the averaged E, G, FR and c
                ' stored in res are for reporting only.
                Dim pmaxes As New List(Of Double)
                Dim FRs As New List(Of Double)
                Dim Es As New List(Of Double)
                Dim Gs As New List(Of Double)
                Dim cs As New List(Of Double)

                ' This is the same sampling as mode 2. MOD_E and MOD_G are overwritten at each
                ' sample, so after the loop they hold the last sample's values.
                For x As Double = z To EL_RPMAX Step Threshold
                    index = B.LayerIndexAtEL(x)

                    Dim ri2 As New Soil(False)
                    SL(B.MyLayers(index).LayerIndx).CopyTo(ri2, False, False)
                    AdjustSoilForUndrainedState(UndrainedMode, ri2, ri2)
                    Dim myu As Double = Math.Max((ELW - x), 0) * gw * MyI.ConvG
                    Dim s2 As Double = MOD_DeepCalculator.SVE_BASE_BORING(x, ELW, myu, B, True, SL, MyI, gw)
                    MOD_E = SoilModel_ReturnE(ri2, s2, False)
                    MOD_G = MOD_E / (2 * (1 + ri2.v))
                    Gs.Add(MOD_G)
                    Es.Add(MOD_E)
                    FRs.Add(ri2.FR)
                    cs.Add(ri2.c)
                    'get your pmax
                    Dim p2 As Double = PmaxFromEquation(ri2, k, MyI, MOD_G, myUndrained, Ro, MOD_RPMAX, u, FracEquation)
                    pmaxes.Add(p2)
                Next x
                Dim mypmax As Double = Mod_Math.List_FindAverage(pmaxes)
                If Not res Is Nothing Then
                    res.E = Mod_Math.List_FindAverage(Es)
                    res.G = Mod_Math.List_FindAverage(Gs)
                    res.FR = Mod_Math.List_FindAverage(FRs)
                    res.c = Mod_Math.List_FindAverage(cs)
                    res.pMAX = mypmax
                End If
                Return mypmax
            End If

        End Function

        ''' <summary>
        ''' This design-section version gets the boring from DS.BoringAtX at x, stress from
        ''' DS.SVE_DS, and the undrained mode from the section's staging. Its -1 and 0 returns
        ''' follow the boring version.
        ''' </summary>
        Public Function CalculateHYDpressureDelftOnDesignSection(ByRef x As Double, ByRef z As Double, ByRef DS As DesignSection, ByRef MyN As Integer,
                                           ByRef Ro As Double,
                                           ByRef MyI As ProjectInformation, ByRef SL As List(Of Soil),
                                           ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                           ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                           Optional ByVal res As HYDfractureResultPoint = Nothing) As Double
            'Find Effective stress at point along boring
            Dim B As Boring = DS.BoringAtX(x, MyN, SL, P3.Borings, P3, True)
            ' u starts at 0 and goes to SVE_DS as its last argument, and whatever it holds after
            ' that call is what res.u and PmaxFromEquation receive.
            Dim u As Double = 0
            Dim s As Double = DS.SVE_DS(MyN, x, z, B, True, SL, DS, False, tempUserCode, False, P3.Slabs, P3, u)
            Dim k As Double 'calculation constant
            Dim h As Double = 0.5 'calculation constant

            'Find soil at point
            Dim index As Integer = B.LayerIndexAtEL(z)

            If index < 0 Then Return (-1)

            Dim ri As New Soil(False)
            Dim mysoilIndex As Integer
            Dim myLayer As Integer

            SL(B.MyLayers(index).LayerIndx).CopyTo(ri, False, False)

            mysoilIndex = index
            myLayer = B.MyLayers(index).LayerIndx

            If ri.SoilType = SoilTypes.OpenWater Then Return (0)

            Dim MOD_RPMAX As Double = (B.MyLayers(1).EL - z) * ReturnRPmaxFactor(ri)
            Dim EL_RPMAX As Double = z + MOD_RPMAX 'EL that starts rp max distance
            ' The undrained setting is taken from Staging(0), the first stage, for section MyN.
            Dim UndrainedMode As Integer = DS.Staging(0).S(MyN).UndrainedAnalysis
            AdjustSoilForUndrainedState(UndrainedMode, ri, ri)

            'Condition Overburden Stress
            'If requested, use 50% average of minimum (50%) and overburden
            'Specifically: s = 0.5(s + s*Ko)
            Dim Threshold As Double = 2
            ' The step size and overburden rules match the boring version, e.g. s 100 and Ko 0.5
            ' give k 75 in mode 1.
            If MyI.UnitSystem > 1 Then Threshold = 0.5
            k = s
            Select Case OverburdenMode
                Case 0 'use perpendicular loading
                    k = s
                Case 2 'use min loading
                    k = System.Math.Min(k, s * B.MyLayers(index).Ko)

                Case 1 ' use 50% used min (50%) and perpendicular
                    k = (0.5) * (s + s * B.MyLayers(index).Ko)
            End Select


            'Condition modulus to equivalent Eu if needed
            Dim myUndrained As Boolean = True


            Dim MOD_E As Double = SoilModel_ReturnE(ri, s, False)
            Dim MOD_G As Double = MOD_E / (2 * (1 + ri.v))

            'store results if requested
            If Not res Is Nothing Then

                res.SoilIndex = myLayer
                res.RpMax = MOD_RPMAX
                res.FR = ri.FR
                res.c = ri.c
                res.E = MOD_E
                res.G = MOD_G
                res.sv = s
                res.sh = s * B.MyLayers(index).Ko
                res.u = u
                ' Here the zero-stress test is s <= 0 and sits only inside the res block, before
                ' the slab stress work.
                If s <= 0 Then
                    Return 0
                End If

                'get stress at slab re: location
                Dim myv As Double = P3.Soils(myLayer).v

                Dim myslab As Double = 0
                ' res.PT.Y supplies the out-of-plane coordinate, so the caller must set res.PT
                ' before this call; myslab starts at 0 and is passed along.
                res.INST.q = Calculate_SZ3D_AtPointQuick(MyN, x, res.PT.Y, z, myv, DS, tempUserCode, myslab, False, P3)
            End If

            'GET PMAX
            If StrengthMode = 0 Then 'use minimum rp
                Dim pmax1 As Double = PmaxFromEquation(ri, k, MyI, MOD_G, myUndrained, Ro, MOD_RPMAX, u, FracEquation)
                If Not res Is Nothing Then res.pMAX = pmax1
                Return pmax1
            ElseIf StrengthMode = 2 Then
                'use minimum pmax from rp from along path
                Dim mypmax As Double = 100000000.0
                ' Mode 2 here pre-fills res with the point values, so if no sample drops below
                ' 100000000, res keeps them with pMAX unset.
                If Not res Is Nothing Then
                    res.SoilIndex = myLayer
                    res.RpMax = MOD_RPMAX
                    res.FR = ri.FR
                    res.c = ri.c
                    res.E = MOD_E
                    res.G = MOD_G
                End If
                ' y steps the elevation from z to EL_RPMAX at the fixed section position x, and
                ' SVE_DS gets a literal 0 for pore pressure rather than a hydrostatic value.
                For y As Double = z To EL_RPMAX Step Threshold
                    index = B.LayerIndexAtEL(y)

                    Dim ri2 As New Soil(False)
                    SL(B.MyLayers(index).LayerIndx).CopyTo(ri2, False, False)
                    AdjustSoilForUndrainedState(UndrainedMode, ri2, ri2)
                    Dim s2 As Double = DS.SVE_DS(MyN, x, y, B, True, SL, DS, False, tempUserCode, False, P3.Slabs, P3, 0)
                    MOD_E = SoilModel_ReturnE(ri2, s2, False)
                    MOD_G = MOD_E / (2 * (1 + ri2.v))
                    Dim p2 As Double = PmaxFromEquation(ri2, k, MyI, MOD_G, myUndrained, Ro, MOD_RPMAX, u, FracEquation)
                    ' As in the boring version, res follows only strict new minima, so on ties the
                    ' shallowest governing sample's soil remains.
                    If p2 < mypmax Then
                        If Not res Is Nothing Then
                            res.SoilIndex = B.MyLayers(index).LayerIndx
                            res.RpMax = MOD_RPMAX
                            res.FR = ri2.FR
                            res.c = ri2.c
                            res.E = MOD_E
                            res.G = MOD_G
                            res.pMAX = p2
                        End If
                    End If
                    mypmax = Math.Min(mypmax, p2)
                Next y
                Return mypmax
            ElseIf StrengthMode = 1 Then ' use average soil parameters
                Dim pmaxes As New List(Of Double)
                Dim FRs As New List(Of Double)
                Dim Es As New List(Of Double)
                Dim Gs As New List(Of Double)
                Dim cs As New List(Of Double)

                ' Mode 1 samples the same elevations as mode 2 and keeps k and u from the point at
                ' z.
                For y As Double = z To EL_RPMAX Step Threshold
                    index = B.LayerIndexAtEL(y)

                    Dim ri2 As New Soil(False)
                    SL(B.MyLayers(index).LayerIndx).CopyTo(ri2, False, False)
                    AdjustSoilForUndrainedState(UndrainedMode, ri2, ri2)
                    Dim s2 As Double = DS.SVE_DS(MyN, x, y, B, True, SL, DS, False, tempUserCode, False, P3.Slabs, P3, 0)
                    MOD_E = SoilModel_ReturnE(ri2, s2, False)
                    Es.Add(MOD_E)
                    MOD_G = MOD_E / (2 * (1 + ri2.v))
                    Gs.Add(MOD_G)
                    FRs.Add(ri2.FR)
                    cs.Add(ri2.c)
                    'get your pmax
                    Dim p2 As Double = PmaxFromEquation(ri2, k, MyI, MOD_G, myUndrained, Ro, MOD_RPMAX, u, FracEquation)
                    pmaxes.Add(p2)
                Next y
                ' The returned pmax is the plain mean of the sample pmax values, so a single weak
                ' layer within the zone pulls it down only in proportion to its share of samples.
                Dim mypmax As Double = Mod_Math.List_FindAverage(pmaxes)
                If Not res Is Nothing Then
                    res.E = Mod_Math.List_FindAverage(Es)
                    res.G = Mod_Math.List_FindAverage(Gs)
                    res.FR = Mod_Math.List_FindAverage(FRs)
                    res.c = Mod_Math.List_FindAverage(cs)
                    res.pMAX = mypmax
                End If
                Return mypmax
            End If

        End Function

#End Region
    End Class
End Module
End Namespace
