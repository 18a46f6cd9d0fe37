Option Strict Off
Option Explicit On

Imports System.Math
Imports MathNet.Numerics.Integration
Imports MathNet.Numerics
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_Excel
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MODmaterials
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MODstratigraphy


Namespace DEEPEX2014
    Partial Module MOD_PileSettlementAnalysis


        Partial Public Class PileAnalysisCalculator


            ''' <summary>
            ''' Compression case. The tip plate and plate 0 share one curve, every other plate only
            ''' gets a position, and the shaft and soil-cylinder segments each get their own curve
            ''' and axial stiffness.
            ''' </summary>
            Sub PerformSettlementAnalysis_CylinderDetailedMode(ByRef MyN As Integer, ByRef DS1 As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef H As Helical_Anchor, ByRef HP As Helical_Pile, ByRef HRES As HelicalPileResults, ByRef HA As Helical_Analysis_Settings)

                '======================================================
                '
                'Perform settlement analysis using the detailed cylinder method to compute load transfer
                '
                '======================================================

                '====================================================================================
                '==Model pile based on the shaft capacity in compression
                '====================================================================================
                'Set p-y starting points for the tip
                Dim zPile As Double = HP.Z - (HP.Lfree + HP.Lfix) * Sin(HP.Angle * PI / 180)
                ' The tip origin lies Lfree+Lfix back from the head (X,Z) along an angle in
                ' degrees from the horizontal. Example: Angle 45 and length 10 give offsets of
                ' 7.07 in both x and z.
                Dim xPile As Double = HP.X - (HP.Lfree + HP.Lfix) * Cos(HP.Angle * PI / 180)

                '=========================================================================
                ' Create p-y curves
                '=========================================================================
                Dim PY_PLATE() As PYresponse
                Dim NpyValues_Tip As Integer = 10
                Dim NP As Integer, i As Integer, iP As Integer, Pcap As Double
                Dim Ah As Double, ema As Double, ema50 As Double
                NP = HP.MyPlates.GetUpperBound(0)
                ' Plate 0 and the tip plate act as one bearing element, so their ultimate
                ' capacities add here and their areas add on the next line.
                Pcap = HP.MyPlates(0).CAPGEOULT(MyN) + HRES.MyTipPlate.CAPGEOULT(MyN)
                Ah = HRES.MyTipPlate.Ah + HRES.MyPlates(0).Ah
                ema = HA.Settlement_Shaft_EXP
                ema50 = HA.Settlement_Shaft_RM
                Dim iSegment_Tip As Integer = 3 'Stratified soils to evaluate stiffness
                '-Instantiate the plate py structure
                ReDim PY_PLATE(NP)
                'Set the initial values for the plate pressure
                Dim InitialPressure As Double = HP.MyPlates(0).ReturnNetPastPressure(MyN)
                'Pass the initial stress values to the PY response
                PassPtoPYresponse(PY_PLATE(0), Pcap, NpyValues_Tip, 0.99, True, InitialPressure)
                ' The 1 and the trailing True, InitialPressure pair mirror the tension call, where
                ' a disturbance factor and False, 0 go in the same slots.
                SetPYresponse_Plate(MyN, PY_PLATE(0), HP.MyPlates(0), Pcap, Ah, 1, HA, iSegment_Tip, True, True, InitialPressure)
                'Set the distance from the origin (location of the tip x,z) to compute distance
                PY_PLATE(0).POS = Sqrt((HP.MyPlates(iP).X - xPile) ^ 2 + (HP.MyPlates(iP).Z - zPile) ^ 2)
                'Set the other plates
                If (NP > 0) Then
                    For iP = 1 To NP
                        ' Only positions are stored for these plates. Their P and y arrays stay
                        ' unset, and the array is cut back to entry 0 before the iteration.
                        PY_PLATE(iP).POS = Sqrt((HP.MyPlates(iP).X - xPile) ^ 2 + (HP.MyPlates(iP).Z - zPile) ^ 2)
                    Next iP
                End If

                '=========================================================================
                'shaft friction p-y curves
                '=========================================================================
                Dim iD As Double = H.Dp
                If HP.ShaftIsGrouted = True Then
                    iD = HP.ShaftGroutDiameter
                End If
                Dim Perim As Double = PI * iD * DS1.ProjectInfo.ConvDX
                ' An ungrouted shaft with a nonzero SectionType uses the user perimeter instead of
                ' pi times the diameter. Both are scaled by ConvDX.
                If (HP.ShaftIsGrouted = False And H.SectionType <> 0) Then
                    Perim = H.PerimeterUser * DS1.ProjectInfo.ConvDX
                End If
                Dim PYs() As PYresponse
                Dim nPoints As Integer = HRES.StressPoints(MyN).Z.GetUpperBound(0)
                ReDim PYs(nPoints - 1)
                Dim myF As Double
                Dim k As Integer = -1
                Dim kshaft_frictionArray() As Double
                ReDim kshaft_frictionArray(nPoints - 1)
                Dim sumPloads As Double = 0
                Dim sumQloads As Double = 0
                Dim sumShaftLoads As Double
                Dim sumCylinderLoads As Double
                Dim EIs As Double, G As Double
                Dim CampenellaInput As Double
                Dim Dgrout As Double
                Dim distanceBelowPlate As Double
                Dim UseGroutArea As Boolean
                Dim Final_Perimeter As Double
                Dim Initial_Perimeter As Double
                Dim ShaftConverged As Boolean
                Dim Plast_free As Double

                ' With a length-limited grout column or an external pipe, the perimeter changes
                ' along the shaft and is recomputed per segment. Otherwise Perim keeps the single
                ' value set above.
                If (HP.ShaftIsGrouted And HP.ShaftGroutLimitLength) Then UseGroutArea = True
                If (H.HasExternalPipe = True) Then UseGroutArea = True


                ' Stress points are walked from last to first while k counts up from 0. Z has
                ' nPoints+1 entries, so there are nPoints segments (i-1, i). Example: with
                ' UBound(Z)=4, k=0 covers points 3-4 and k=3 covers points 0-1.
                For i = nPoints To 1 Step -1
                    k += 1
                    myF = 0
                    Dim dp As Double = 0
                    PYs(k).POS = Sqrt((HRES.StressPoints(MyN).X(i - 1) - xPile) ^ 2 + (HRES.StressPoints(MyN).Z(i - 1) - zPile) ^ 2)
                    ShaftConverged = False
                    ' Segments farther from the tip than the last plate carry shaft friction on
                    ' the pile perimeter. Segments at or inside it carry friction on the soil
                    ' cylinder between plates.
                    If PYs(k).POS > PY_PLATE(NP).POS Then
                        dp = 0
                        'Set the shaft grout perimeter at the point
                        If UseGroutArea = True Then
                            Initial_Perimeter = Return_ShaftGroutPerimeterAtPoint(HRES.StressPoints(MyN), i - 1, H, DS1, HP)
                            Final_Perimeter = Return_ShaftGroutPerimeterAtPoint(HRES.StressPoints(MyN), i, H, DS1, HP)
                            ' The perimeter is the mean of the two segment ends. Example: 0.8 and
                            ' 1.0 give 0.9.
                            Perim = (Initial_Perimeter + Final_Perimeter) / 2
                        End If

                        dp = IntegrateStressPointsShaftFriction(HRES.StressPoints(MyN), i - 1, i, Perim, myF)
                        sumShaftLoads += dp
                    Else
                        'Set the shaft grout perimeter at the point
                        If UseGroutArea = True Then
                            Initial_Perimeter = Return_ShaftGroutPerimeterAtPoint(HRES.StressPoints(MyN), i - 1, H, DS1, HP)
                            Final_Perimeter = Return_ShaftGroutPerimeterAtPoint(HRES.StressPoints(MyN), i, H, DS1, HP)
                            Perim = (Initial_Perimeter + Final_Perimeter) / 2
                        End If
                        dp = IntegrateStressPointsCylinderFriction(HRES.StressPoints(MyN), i - 1, i, myF, DS1.ProjectInfo)
                        sumCylinderLoads += dp
                        ShaftConverged = True
                    End If
                    ' sumPloads, sumQloads and the per-type sums are accumulated but not passed
                    ' on. Only the per-segment curves and stiffnesses reach the iteration.
                    sumPloads += dp
                    sumQloads += myF
                    PassPtoPYresponse(PYs(k), dp, NpyValues_Tip, 0.99, False, 0)
                    ' Segments with no load keep only the curve from PassPtoPYresponse, and their
                    ' stiffness entry stays 0 unless myF is positive.
                    If (dp > 0) Then
                        EIs = SoilModel_ReturnE(HRES.StressPoints(MyN).SL(i), HRES.StressPoints(MyN).SVeff(i - 1), False)
                        G = EIs / (2 * (1 + HRES.StressPoints(MyN).SL(i).v))

                        ' ShaftConverged is True only for cylinder segments. Those take their
                        ' diameter from D_Cylinder(k), indexed by the reversed counter k rather
                        ' than by i.
                        If (ShaftConverged = False) Then

                            '-Set the grout perimeter
                            If (UseGroutArea = True) Then
                                Dgrout = Return_ShaftGroutDiameterAtPoint(HRES.StressPoints(MyN), i, H, DS1, HP)
                                CampenellaInput = Dgrout / DS1.ProjectInfo.ConvDX
                                'Set the initial Py response for the shaft
                                SetPYresponse_ShaftFriction(PYs(k), G, Perim, CampenellaInput, iSegment_Tip, dp, myF, DS1.ProjectInfo, HP.MyPlates(0).D, ema, ema50, HRES.StressPoints(MyN).SL(i).Model, HRES.StressPoints(MyN).SL(i).UseStrainSoftening, HRES.StressPoints(MyN).SL(i), CampenellaInput)
                                'Set the initial shaft friction py response
                            Else
                                'Set the initial Py response for the shaft
                                SetPYresponse_ShaftFriction(PYs(k), G, Perim, iD, iSegment_Tip, dp, myF, DS1.ProjectInfo, HP.MyPlates(0).D, ema, ema50, HRES.StressPoints(MyN).SL(i).Model, HRES.StressPoints(MyN).SL(i).UseStrainSoftening, HRES.StressPoints(MyN).SL(i), iD)
                                'Set the initial shaft friction py response
                            End If
                        Else
                            'Shaft does not have friction already - use campanella at the point and set the py response
                            CampenellaInput = HRES.StressPoints(MyN).D_Cylinder(k)
                            'Calculate the perimeter of the shaft
                            Dim Perim_Cylinder As Double = PI * CampenellaInput * DS1.ProjectInfo.ConvDX
                            'Set the initial Py response for the shaft
                            SetPYresponse_ShaftFriction(PYs(k), G, Perim_Cylinder, CampenellaInput, iSegment_Tip, dp, myF, DS1.ProjectInfo, HP.MyPlates(0).D, ema, ema50, HRES.StressPoints(MyN).SL(i).Model, HRES.StressPoints(MyN).SL(i).UseStrainSoftening, HRES.StressPoints(MyN).SL(i), CampenellaInput)
                        End If
                    End If
                    'Calculate the stiffness value
                    If (myF > 0) Then
                        'Compute the distance from the plate (origin at the local coordinates centered on the plate)
                        'centered on the plate
                        distanceBelowPlate = Sqrt((HP.X - HRES.StressPoints(MyN).X(i - 1)) ^ 2 + (HP.Z - HRES.StressPoints(MyN).Z(i - 1)) ^ 2)
                        ' Despite the name, distanceBelowPlate is measured from the pile head
                        ' point (HP.X, HP.Z), not from a plate.
                        kshaft_frictionArray(k) = Kaxial_Shaft(MyN, H, myF, HA, DS1.ProjectInfo, HA.Settlement_IncludeCorrosion, True, distanceBelowPlate, HP, HRES)
                    End If
                Next

                'Set the plastic displacement for the upper shaft

                Plast_free = Kaxial_Shaft(MyN, H, HP.Lfree, HA, DS1.ProjectInfo, HA.Settlement_IncludeCorrosion, True, HP.Lfree - 1, HP, HRES)

                ' This must stay after the loop, because the loop compares against
                ' PY_PLATE(NP).POS. From here on only the combined tip curve is passed to the
                ' iteration.
                ReDim Preserve PY_PLATE(0)
                Dim ihh As Integer = 10
                Dim PBs() As Double
                SetYinputForPYresponse(PY_PLATE, PYs, ihh, PBs)
                IterateSettlementsDetailedMethod(HRES.PYresponse(MyN), PY_PLATE, PYs, kshaft_frictionArray, Plast_free, PBs, True, 25)

            End Sub

            ''' <summary>
            ''' Tension case. The curve is built for the uppermost plate NP from its tension
            ''' capacity, and the lower plates receive that plate's y values before iterating.
            ''' </summary>
            Sub PerformSettlementAnalysis_CylinderDetailedModeTension(ByRef MyN As Integer, ByRef DS1 As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef H As Helical_Anchor, ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByRef HRES As HelicalPileResults)

                '======================================================
                '
                'Perform settlement analysis using the detailed cylinder method to compute load transfer
                '
                '======================================================

                '====================================================================================
                '==Model pile based on the shaft capacity in tension
                '====================================================================================
                'Set p-y starting points for the tip
                Dim zPile As Double = HP.Z - (HP.Lfree + HP.Lfix) * Sin(HP.Angle * PI / 180)
                Dim xPile As Double = HP.X - (HP.Lfree + HP.Lfix) * Cos(HP.Angle * PI / 180)

                '=========================================================================
                ' Create p-y curves
                '=========================================================================
                Dim PY_PLATE() As PYresponse
                Dim NpyValues_Tip As Integer = 10
                Dim NP As Integer, j As Integer, i As Integer, iP As Integer, Pcap As Double, Ah As Double
                Dim ema As Double, ema50 As Double
                NP = HP.MyPlates.GetUpperBound(0)
                ' Only plate NP's tension capacity and area are used. No other plate is added in,
                ' unlike compression.
                Pcap = HP.MyPlates(NP).CAPGEOULT_TENS(MyN)
                Ah = HP.MyPlates(NP).Ah
                ema = HA.Settlement_Shaft_EXP
                ema50 = HA.Settlement_Shaft_RM
                Dim iSegment_Tension As Integer = 3 'Stratified soils to evaluate stiffness
                '-Instantiate the plate py structure
                ReDim PY_PLATE(NP)

                'Set the initial values for the plate pressure
                Dim InitialPressure As Double
                'Pass the initial stress values to the PY response
                PassPtoPYresponse(PY_PLATE(NP), Pcap, NpyValues_Tip, 0.99, False, 0)
                ' This factor starts at 1 and is replaced by the installation disturbance value
                ' only when disturbance effects are enabled. It goes in the slot that receives 1
                ' in compression.
                InitialPressure = 1
                If HA.ConsiderDisturbanceEffects = True Then
                    InitialPressure = PlateInstallationDisturb.Return_Installation_Distrurbance_EL_Tension(NP)
                End If
                SetPYresponse_Plate(MyN, PY_PLATE(NP), HP.MyPlates(NP), Pcap, Ah, InitialPressure, HA, iSegment_Tension, True, False, 0)
                'Set the distance from the origin (location of the tip x,z) to compute distance
                PY_PLATE(NP).POS = Sqrt((HP.MyPlates(NP).X - xPile) ^ 2 + (HP.MyPlates(NP).Z - zPile) ^ 2)
                'Set the other plates
                If (NP > 0) Then
                    For iP = 0 To NP - 1
                        PY_PLATE(iP).POS = Sqrt((HP.MyPlates(iP).X - xPile) ^ 2 + (HP.MyPlates(iP).Z - zPile) ^ 2)
                    Next iP
                End If

                '=========================================================================
                'shaft friction p-y curves
                '=========================================================================
                Dim iD As Double = H.Dp
                If HP.ShaftIsGrouted = True Then
                    iD = HP.ShaftGroutDiameter
                End If
                Dim Perim As Double = PI * iD * DS1.ProjectInfo.ConvDX
                If (HP.ShaftIsGrouted = False And H.SectionType <> 0) Then
                    Perim = H.PerimeterUser * DS1.ProjectInfo.ConvDX
                End If
                Dim PYs() As PYresponse
                Dim nPoints As Integer = HRES.StressPoints(MyN).Z.GetUpperBound(0)
                ReDim PYs(nPoints - 1)
                Dim myF As Double
                Dim k As Integer = -1
                Dim kshaft_frictionArray() As Double
                ReDim kshaft_frictionArray(nPoints - 1)
                Dim sumPloads As Double = 0
                Dim sumQloads As Double = 0
                Dim sumShaftLoads As Double
                Dim sumCylinderLoads As Double
                Dim EIs As Double, G As Double
                Dim CampenellaInput As Double
                Dim Dgrout As Double
                Dim distanceBelowPlate As Double
                Dim UseGroutArea As Boolean
                Dim Final_Perimeter As Double
                Dim Initial_Perimeter As Double
                Dim ShaftConverged As Boolean
                Dim Plast_free As Double

                If (HP.ShaftIsGrouted And HP.ShaftGroutLimitLength) Then UseGroutArea = True
                If (H.HasExternalPipe = True) Then UseGroutArea = True


                For i = nPoints To 1 Step -1
                    k += 1
                    myF = 0
                    Dim dp As Double = 0
                    PYs(k).POS = Sqrt((HRES.StressPoints(MyN).X(i - 1) - xPile) ^ 2 + (HRES.StressPoints(MyN).Z(i - 1) - zPile) ^ 2)
                    ShaftConverged = False
                    ' The comparison here is also against plate NP, which in tension is the plate
                    ' that received the curve.
                    If PYs(k).POS > PY_PLATE(NP).POS Then
                        dp = 0
                        'Set the shaft grout perimeter at the point
                        If UseGroutArea = True Then
                            Initial_Perimeter = Return_ShaftGroutPerimeterAtPoint(HRES.StressPoints(MyN), i - 1, H, DS1, HP)
                            Final_Perimeter = Return_ShaftGroutPerimeterAtPoint(HRES.StressPoints(MyN), i, H, DS1, HP)
                            Perim = (Initial_Perimeter + Final_Perimeter) / 2
                        End If

                        dp = IntegrateStressPointsShaftFriction(HRES.StressPoints(MyN), i - 1, i, Perim, myF)
                        sumShaftLoads += dp
                    Else
                        'Set the shaft grout perimeter at the point
                        If UseGroutArea = True Then
                            Initial_Perimeter = Return_ShaftGroutPerimeterAtPoint(HRES.StressPoints(MyN), i - 1, H, DS1, HP)
                            Final_Perimeter = Return_ShaftGroutPerimeterAtPoint(HRES.StressPoints(MyN), i, H, DS1, HP)
                            Perim = (Initial_Perimeter + Final_Perimeter) / 2
                        End If
                        dp = IntegrateStressPointsCylinderFriction(HRES.StressPoints(MyN), i - 1, i, myF, DS1.ProjectInfo)
                        ShaftConverged = True
                        sumCylinderLoads += dp
                    End If
                    sumPloads += dp
                    sumQloads += myF
                    PassPtoPYresponse(PYs(k), dp, NpyValues_Tip, 0.99, False, 0)
                    If (dp > 0) Then
                        EIs = SoilModel_ReturnE(HRES.StressPoints(MyN).SL(i), HRES.StressPoints(MyN).SVeff(i - 1), False)
                        G = EIs / (2 * (1 + HRES.StressPoints(MyN).SL(i).v))

                        ' Unlike compression, the grout diameter is used here only for a grouted
                        ' shaft with limited grout length. An external pipe alone falls back to
                        ' iD.
                        If (ShaftConverged = False) Then

                            '-Set the grout perimeter
                            If (HP.ShaftIsGrouted = True And HP.ShaftGroutLimitLength = True) Then
                                Dgrout = Return_ShaftGroutDiameterAtPoint(HRES.StressPoints(MyN), i, H, DS1, HP)
                                CampenellaInput = Dgrout / DS1.ProjectInfo.ConvDX
                                'Set the initial Py response for the shaft
                                SetPYresponse_ShaftFriction(PYs(k), G, Perim, CampenellaInput, iSegment_Tension, dp, myF, DS1.ProjectInfo, HP.MyPlates(0).D, ema, ema50, HRES.StressPoints(MyN).SL(i).Model, HRES.StressPoints(MyN).SL(i).UseStrainSoftening, HRES.StressPoints(MyN).SL(i), CampenellaInput)
                                'Set the initial shaft friction py response
                            Else
                                'Set the initial Py response for the shaft
                                SetPYresponse_ShaftFriction(PYs(k), G, Perim, iD, iSegment_Tension, dp, myF, DS1.ProjectInfo, HP.MyPlates(0).D, ema, ema50, HRES.StressPoints(MyN).SL(i).Model, HRES.StressPoints(MyN).SL(i).UseStrainSoftening, HRES.StressPoints(MyN).SL(i), iD)
                                'Set the initial shaft friction py response
                            End If
                        Else
                            'Shaft does not have friction already - use campanella at the point and set the py response
                            CampenellaInput = HRES.StressPoints(MyN).D_Cylinder(k)
                            'Calculate the perimeter of the shaft
                            Dim Perim_Cylinder As Double = PI * CampenellaInput * DS1.ProjectInfo.ConvDX
                            'Set the initial Py response for the shaft
                            SetPYresponse_ShaftFriction(PYs(k), G, Perim_Cylinder, CampenellaInput, iSegment_Tension, dp, myF, DS1.ProjectInfo, HP.MyPlates(0).D, ema, ema50, HRES.StressPoints(MyN).SL(i).Model, HRES.StressPoints(MyN).SL(i).UseStrainSoftening, HRES.StressPoints(MyN).SL(i), CampenellaInput)
                        End If
                    End If
                    'Calculate the stiffness value
                    If (myF > 0) Then
                        distanceBelowPlate = Sqrt((HP.X - HRES.StressPoints(MyN).X(i - 1)) ^ 2 + (HP.Z - HRES.StressPoints(MyN).Z(i - 1)) ^ 2)
                        kshaft_frictionArray(k) = Kaxial_Shaft(MyN, H, myF, HA, DS1.ProjectInfo, HA.Settlement_IncludeCorrosion, True, distanceBelowPlate, HP, HRES)
                    End If
                Next

                'Set the plastic displacement for the upper shaft
                Plast_free = Kaxial_Shaft(MyN, H, HP.Lfree, HA, DS1.ProjectInfo, HA.Settlement_IncludeCorrosion, True, HP.Lfree - 1, HP, HRES)

                ' Every lower plate gets a zeroed P array sized to plate NP's y count, plus a copy
                ' of its y values. Without this, those plates have no P or y arrays.
                If (NP > 0) Then
                    Dim N_y_Values As Integer
                    N_y_Values = PY_PLATE(NP).y.GetUpperBound(0)
                    For j = 0 To NP - 1
                        ReDim PY_PLATE(j).P(N_y_Values)
                        Array_Copy(PY_PLATE(NP).y, PY_PLATE(j).y, 0)
                    Next
                End If

                Dim ihh As Integer = 10
                Dim PBs() As Double
                SetYinputForPYresponse(PY_PLATE, PYs, ihh, PBs)
                ' The tension iteration receives all plates, not just one.
                IterateSettlementsDetailedMethod_TENSION(HRES.PYresponse(MyN), PY_PLATE, PYs, kshaft_frictionArray, Plast_free, PBs)

            End Sub

            ''' <summary>
            ''' Springs in series. At each base point the displacements of the shaft, friction and
            ''' free-length springs are added, and the cylinder and friction resistances are added
            ''' to the load.
            ''' </summary>
            Sub IterateSettlements_SimpleCylinderMode(ByRef PY As PYresponse, ByRef PYbase As PYresponse, ByRef PYshaft As PYresponse, ByRef kShaft As Double, ByRef kFree As Double, ByRef PYshaftFriction As PYresponse, ByRef KshaftFriction As Double)

                '========================================================================================
                'The tip PY response is basically the base response plus the cylinder response
                '========================================================================================

                Dim i As Integer
                Dim nyValues As Integer
                Dim dp As Double, dr As Double, y As Double, yr As Double

                '-Make sure the py responses have teh correct number of y values
                nyValues = PYbase.y.GetUpperBound(0)
                'Set the correct size for the pressure and py curve
                ResizePYresponse(PY, nyValues)

                '-Set the first values on the py curves
                PY.y(0) = 0
                ' Both curves start at the origin, and the loop fills indices 1..nyValues from the
                ' base curve's y grid.
                PY.P(0) = 0


                For i = 1 To nyValues
                    'y & p
                    '-Get the response of the base curve
                    y = PYbase.y(i)
                    dp = PYbase.P(i)

                    '-Add the mobilization resistance from the shaft
                    If (kShaft > 0) Then
                        ' A stiffness of zero or less skips the spring, which treats that part as
                        ' rigid.
                        dr = DX_Spring(dp, kShaft)
                        ' The cylinder curve is read after this shaft displacement is added.
                        ' Reading it before would sample the cylinder at the base displacement
                        ' only.
                        y += dr
                    End If

                    '-Get the y value on the cylinder curve
                    yr = ReturnPatY(PYshaft, y)

                    'Load is the reaction from the base plus the shaft
                    dp += yr

                    '-Add the friction if it exists
                    If (PYshaftFriction.P(1) > 0) Then

                        ' Friction counts only when its second pressure value is positive, so this
                        ' curve must have at least two points.
                        yr = ReturnPatY(PYshaftFriction, y)
                        'Add the load from the shaft
                        dp += yr

                        '-Add the mobilization resistance from the shaft
                        If (KshaftFriction > 0) Then
                            ' This spring takes the load that already includes the friction just
                            ' added.
                            dr = DX_Spring(dp, KshaftFriction)
                            y += dr
                        End If

                    End If

                    '-Add the free length effect on the stiffness
                    If (kFree > 0) Then
                        ' The free length carries the full accumulated load, so this step stays
                        ' last.
                        dr = DX_Spring(dp, kFree)
                        y += dr
                    End If
                    PY.P(i) = dp
                    PY.y(i) = y

                Next

            End Sub

        End Class

    End Module
End Namespace
