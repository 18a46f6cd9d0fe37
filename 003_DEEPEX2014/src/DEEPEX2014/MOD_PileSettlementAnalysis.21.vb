' Builds the load–settlement response of a helical or non-helical pile by turning each bearing
' element's ultimate capacity into a P–y (load–displacement) curve and then combining these
' curves. Each plate-mode procedure first builds a curve for the bottom or tip plate, then one for
' each further plate, then one for each shaft segment between consecutive stress points, together
' with an axial stiffness of the pile for each segment. SetYinputForPYresponse merges the
' displacement points of all those curves into one sorted, non-negative list. The iteration
' routines use that list as the displacement steps of the combined curve. The top-down variant
' walks from the bottom plate upward, carrying load and displacement through plates, shaft springs
' and the free-length spring.
Imports DEEPEX2014.MOD_ConcreteSections.ConcreteSection
Imports DEEPEX2014.MOD_Materials.StructuralMaterial

Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis
    Partial Public Class PileAnalysisCalculator

#Region "PLATE Settlements"


#Region "Detailed Method"

        ''' <summary>
        ''' This subroutine performs the PY curve generation and calls the Settlement Iteration routine for Non-Helical piles
        ''' </summary>
        Public Sub PerformSettlementAnalysis_PlateModeNH(ByRef MyN As Integer, ByRef DS1 As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef OptPerformTension As Boolean, ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByRef HRES As HelicalPileResults, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef NonHelicalSections As List(Of Object), ByRef MTIMB() As StructuralMaterial)
            ' The reference point lies (Lfree + Lfix) back along the pile axis from HP.X/HP.Z,
            ' with the angle in degrees. For example, Angle = 90 and Lfree + Lfix = 5 give
            ' pointSecZ = Z − 5 and pointSecX ≈ X. Every POS value is a distance from this point.
            Dim pointSecZ As Double
            pointSecZ = HP.Z - (HP.Lfree + HP.Lfix) * Math.Sin(HP.Angle * Math.PI / 180)
            Dim pointSecX As Double
            pointSecX = HP.X - (HP.Lfree + HP.Lfix) * Math.Cos(HP.Angle * Math.PI / 180)
            Dim i As Integer
            ' The same value sets the number of curve steps in PassPtoPYresponse and the stride
            ' used when SetYinputForPYresponse samples shaft curves.
            Dim nStepPlate As Integer = 10
            Dim Nplates As Integer = 0
            Dim CAPGEOULT As Double
            Dim HF As Double
            Dim TipPlateD As Double
            CAPGEOULT = HRES.MyTipPlate.CAPGEOULT(MyN)
            HF = HRES.MyTipPlate.Ah
            TipPlateD = HRES.MyTipPlate.D
            Dim SettleShaftRM As Double = HA.Settlement_Shaft_RM
            Dim SettleShaftEXP As Double = HA.Settlement_Shaft_EXP
            Dim SettlePlateEXP As Integer = 3
            ' With Nplates = 0 the array has a single element, so only the tip plate gets a plate
            ' curve here.
            Dim PYplates(Nplates) As PYresponse
            Dim dir As Integer = 1

            'Added on 5/20/2025 for LPile Inspired PY curves 
            'Bearing capacity is already including SVEO at the zone center...the previous code for using the overburden at the zone center since it is 
            'Not compatible with LPile Inspired New PY curves
            Dim SVEO As Double = 0
            Dim IncludeSVEO As Boolean = False

            ' The disturbance factor stays 1 unless the load is compression and disturbance
            ' effects are switched on.
            Dim pd As Double = 1
            If Not OptPerformTension Then
                IncludeSVEO = True
                SVEO = HRES.MyTipPlate.ReturnNetPastPressure(MyN) 'getting that for Cohesionless soils... applied to q

                If HA.ConsiderDisturbanceEffects Then
                    If MOD_Helical.PlateInstallationDisturb IsNot Nothing Then
                        Dim disturbanceFactor As Double = 1.0
                        Dim disturbanceFactor_wk As Double = 1.0
                        With MOD_Helical.PlateInstallationDisturb
                            ' Index 0 selects the tip-plate factor.
                            pd = .Return_Installation_Distrurbance_EL(0) 'We use tip plate disturbance factors, only the q (end bearing) Is considered
                        End With
                    End If
                End If
            Else
                ' In tension, the capacity and area come from HP.MyPlates(0) instead of the tip
                ' plate, and dir = −1 is later passed to Kaxial_NH as the load type.
                CAPGEOULT = HP.MyPlates(0).CAPGEOULT_TENS(MyN)
                HF = HP.MyPlates(0).Ah
                dir = -1
            End If

            ' set the PY response for the tip plate
            PassPtoPYresponse(PYplates(0), CAPGEOULT, nStepPlate, 0.99, IncludeSVEO, SVEO)
            ' The curve is shaped with the tip plate's own data, and its P and y arrays are then
            ' copied into the tip plate's MyPY slot for this case; that slot is written in both
            ' compression and tension.
            SetPYresponse_Plate(MyN, PYplates(0), HRES.MyTipPlate, CAPGEOULT, HF, pd, HA, SettlePlateEXP, True, IncludeSVEO, SVEO)
            Array_Copy(PYplates(0).P, HRES.MyTipPlate.MyPY(MyN).P, -1)
            Array_Copy(PYplates(0).y, HRES.MyTipPlate.MyPY(MyN).y, -1)

            Dim fTension As Boolean
            ' Npoints is the upper bound of Z, so there are Npoints segments between Npoints + 1
            ' stress points. For example, six points (0..5) give Npoints = 5 and PYshaft(0..4).
            Dim Npoints As Integer = HRES.StressPoints(MyN).Z.GetUpperBound(0)

            Dim PYshaft(Npoints - 1) As PYresponse
            Dim nPoint As Integer = -1
            Dim ktop1_2(Npoints - 1) As Double
            Dim Z_iter_shaft As Double = 0
            Dim PosPY As Double
            Dim D11 As Double
            Dim Tau As Double
            Dim Es As Double
            Dim Gs As Double
            Dim Kfree_2 As Double
            Dim yInput() As Double
            fTension = True
            ' Segments are visited from the highest stress-point index down, so PYshaft(0) and
            ' ktop1_2(0) belong to the segment ending at point Npoints.
            For i = Npoints To 1 Step -1

                nPoint += 1
                Tau = 0
                PosPY = 0
                Dim zTopShaft As Double = HRES.StressPoints(MyN).PER(i - 1)
                Dim zBottomShaft As Double = HRES.StressPoints(MyN).PER(i)
                Dim lengthPyShaft As Double
                ' The mean of PER at the segment's two ends is passed in the argument position
                ' where the helical routine passes the shaft perimeter.
                lengthPyShaft = 0.5 * (zTopShaft + zBottomShaft)
                ' Returns the integrated friction of the segment, and through PosPY a length that
                ' is later used for the segment's axial stiffness.
                Tau = IntegrateStressPointsShaftFriction(HRES.StressPoints(MyN), i - 1, i, lengthPyShaft, PosPY)

                Z_iter_shaft = Z_iter_shaft + Tau
                PassPtoPYresponse(PYshaft(nPoint), Tau, nStepPlate, 0.99, False, 0)
                ' Young's modulus comes from the soil at the segment's lower point i, using the
                ' effective vertical stress at point i − 1.
                Es = MODsoils.SoilModel_ReturnE(HRES.StressPoints(MyN).SL(i), HRES.StressPoints(MyN).SVeff(i - 1), True)
                ' Shear modulus G = E / (2(1 + ν)). For example, E = 30000 and ν = 0.3 give G ≈
                ' 11538.
                Gs = Es / (2 * (1 + HRES.StressPoints(MyN).SL(i).v))
                ' A segment without friction keeps the curve produced by PassPtoPYresponse with
                ' zero capacity.
                If Tau > 0 Then
                    D11 = HRES.StressPoints(MyN).D_Shaft(i)
                    SetPYresponse_ShaftFriction(PYshaft(nPoint), Gs, lengthPyShaft, D11, SettlePlateEXP, Tau, PosPY, DS1.ProjectInfo, TipPlateD, SettleShaftEXP, SettleShaftRM, HRES.StressPoints(MyN).SL(i).Model, HRES.StressPoints(MyN).SL(i).UseStrainSoftening, HRES.StressPoints(MyN).SL(i), D11)
                End If

                ' POS is measured to the segment's upper point i − 1; the top-down iteration
                ' compares it with the plate positions.
                PYshaft(nPoint).POS = Math.Sqrt((HRES.StressPoints(MyN).X(i - 1) - pointSecX) ^ 2 + (HRES.StressPoints(MyN).Z(i - 1) - pointSecZ) ^ 2)

                ' ktop1_2 keeps its default of zero for segments whose returned PosPY is not
                ' positive.
                If PosPY > 0 Then
                    Dim distance As Double = Math.Sqrt((HP.X - HRES.StressPoints(MyN).X(i - 1)) ^ 2 + (HP.Z - HRES.StressPoints(MyN).Z(i - 1)) ^ 2)
                    'create K

                    If HP.Li(HRES.StressPoints(MyN).Lid(i - 1)).IsTampered Then
                        ' do it with the non-helical Section
                        Dim zShaftRatio As Object = NonHelicalSections(HRES.StressPoints(MyN).NHsectionID(i - 1)).getD(HRES.StressPoints(MyN).percentageL(i - 1), HP.Li(HRES.StressPoints(MyN).Lid(i - 1)).PreviousSection, True) / NonHelicalSections(HRES.StressPoints(MyN).NHsectionID(i - 1)).getD()

                        ' For a tapered section, the diameter at this point's percentage position
                        ' divided by the nominal diameter rescales the concrete section before EA
                        ' is taken.
                        ktop1_2(nPoint) = Kaxial_NH(MTIMB, MCONC, MREB, NonHelicalSections(HRES.StressPoints(MyN).NHsectionID(i - 1)), PosPY, DS1.ProjectInfo, dir, True, zShaftRatio)
                    Else ' use previous code
                        ktop1_2(nPoint) = Kaxial_NH(MTIMB, MCONC, MREB, NonHelicalSections(HRES.StressPoints(MyN).NHsectionID(i - 1)), PosPY, DS1.ProjectInfo, dir)
                    End If
                End If
            Next i

            'Order all PY curves from the top
            'for Non-Helical piles
            SetYinputForPYresponse(PYplates, PYshaft, nStepPlate, yInput)

            ' The combined response of plates, shaft springs and segment stiffnesses is written
            ' into HRES.PYresponse(MyN).
            IterateSettlementsDetailedMethod(HRES.PYresponse(MyN), PYplates, PYshaft, ktop1_2, Kfree_2, yInput, False, 25)

        End Sub


        ''' <summary>
        ''' Returns the E*A/L (in kN/mm) for a non-helical pile
        ''' </summary>
        ''' <returns>E*A/L (in kN/mm) for a non-helical pile</returns>
        Public Shared Function Kaxial_NH(ByRef Timber() As StructuralMaterial, ByRef Concrete() As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial, ByRef NH As Object, ByRef tempL As Double, ByRef MyI As ProjectInformation, ByRef LoadType As Integer, Optional ByVal nonprismatic As Boolean = False, Optional ByVal rescalefactor As Single = 1.0) As Double
            ' Stiffness = EA / (tempL · ConvLD). For example, EA = 2,000,000 and tempL = 10 give
            ' 200,000 before the division by ConvLD.
            Dim MyEA As Double

            ' The initial section is replaced in both branches below.
            Dim TempCS As ConcreteSection = New ConcreteSection(0) 'dummy value
            If nonprismatic Then
                ' A non-prismatic request returns the section scaled by rescalefactor; otherwise
                ' the unscaled section is used.
                TempCS = NH.getConcreteSection(True, rescalefactor)
            Else
                TempCS = NH.getConcreteSection()
            End If

            MyEA = TempCS.GetEA(MyI, LoadType, Concrete, RebarSteel, Timber) / (tempL * MyI.ConvLD)

            Kaxial_NH = MyEA
        End Function

        ''' <summary>
        ''' Helical counterpart of the non-helical routine. It builds a curve for each plate from
        ''' bottom to top and a curve for each shaft segment, using a perimeter that may vary along
        ''' a grouted length, and it computes a free-length stiffness that is passed to the
        ''' iteration.
        ''' </summary>
        Public Sub PerformSettlementAnalysis_PlateMode(ByRef MyN As Integer, ByRef DS1 As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef H As Helical_Anchor, ByRef OptPerformTension As Boolean, ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByRef HRES As HelicalPileResults)
            Dim pointSecZ As Double
            pointSecZ = HP.Z - (HP.Lfree + HP.Lfix) * Math.Sin(HP.Angle * Math.PI / 180)
            Dim pointSecX As Double
            pointSecX = HP.X - (HP.Lfree + HP.Lfix) * Math.Cos(HP.Angle * Math.PI / 180)
            Dim i As Integer
            Dim nStepPlate As Integer = 10
            Dim Nplates As Integer = HRES.MyPlates.GetUpperBound(0)
            Dim CAPGEOULT As Double
            Dim HF As Double
            ' In compression, the first curve represents the bottom plate and the tip plate
            ' together, with their capacities and areas summed.
            CAPGEOULT = HP.MyPlates(0).CAPGEOULT(MyN) + HRES.MyTipPlate.CAPGEOULT(MyN)
            HF = HRES.MyTipPlate.Ah + HP.MyPlates(0).Ah
            Dim SettleShaftEXP As Double = HA.Settlement_Shaft_EXP
            Dim SettleShaftRM As Double = HA.Settlement_Shaft_RM
            Dim SettlePlateEXP As Integer = 3
            Dim PosPY As Double

            ' Factors default to 1 for every plate, and are replaced only when a disturbance
            ' object exists and the setting is on; tension and compression use separate factor
            ' tables.
            Dim pd(Nplates) As Double


            For i = 0 To Nplates
                pd(i) = 1

            Next i

            If MOD_Helical.PlateInstallationDisturb IsNot Nothing Then
                If HA.ConsiderDisturbanceEffects Then
                    For i = 0 To Nplates
                        If OptPerformTension Then
                            pd(i) = MOD_Helical.PlateInstallationDisturb.Return_Installation_Distrurbance_EL_Tension(i)
                        Else
                            pd(i) = MOD_Helical.PlateInstallationDisturb.Return_Installation_Distrurbance_EL(i)
                        End If
                    Next i
                End If
            End If

            Dim PYplates(Nplates) As PYresponse
            'Added on 10/18/2024 for LPile Inspired PY curves
            Dim SVEO As Double = 0
            Dim IncludeSVEO As Boolean = False
            If Not OptPerformTension Then
                IncludeSVEO = True
                ' The overconsolidation surcharge is max(OCR − 1, 0) · V_SVE · HF. For example,
                ' OCR = 2.5, V_SVE = 40 and HF = 0.1 give 1.5 · 40 · 0.1 = 6. An OCR at or below 1
                ' gives 0.
                SVEO = HRES.MyTipPlate.MySL(MyN).OCR - 1
                SVEO = Math.Max(SVEO, 0) * HRES.MyTipPlate.V_SVE(MyN) * HF
            Else
                ' In tension, the first curve uses only the first plate's tension capacity and
                ' area, and no surcharge.
                CAPGEOULT = HRES.MyPlates(0).CAPGEOULT_TENS(MyN)
                HF = HP.MyPlates(0).Ah
            End If
            PassPtoPYresponse(PYplates(0), CAPGEOULT, nStepPlate, 0.99, IncludeSVEO, SVEO)
            'Put the true argument to take into account the variation with depth( Version 7.3.4)
            SetPYresponse_Plate(MyN, PYplates(0), HP.MyPlates(0), CAPGEOULT, HF, pd(0), HA, SettlePlateEXP, True, IncludeSVEO, SVEO) ' full assessment of the first plate 
            ' The curve is stored in the tension or compression slot matching the load direction.
            If OptPerformTension Then
                CopyPYresponse(PYplates(0), HRES.MyPlates(0).MyPYtension(MyN))
            Else
                CopyPYresponse(PYplates(0), HRES.MyPlates(0).MyPY(MyN))
            End If

            i = 0
            ' i is set to 0 so the first plate's position is measured with the same expression
            ' used in the loop.
            PYplates(0).POS = Math.Sqrt((HP.MyPlates(i).X - pointSecX) ^ 2 + (HP.MyPlates(i).Z - pointSecZ) ^ 2)


            If Nplates > 0 Then
                'starts the cycle
                'index of Pyplates is from 0 to Nplates, index of HP.MyPlates starts from 1
                For i = 1 To Nplates 'Re-order from bottom plate to top plate
                    If OptPerformTension Then
                        CAPGEOULT = HRES.MyPlates(i).CAPGEOULT_TENS(MyN)

                    Else
                        CAPGEOULT = HRES.MyPlates(i).CAPGEOULT(MyN)
                    End If
                    ' A plate with no capacity gets a two-point curve: P stays zero after ReDim,
                    ' y(0) = 0, and y(1) equals the last displacement of plate 0. Such a plate
                    ' adds no load but spans the full displacement range.
                    If CAPGEOULT <> 0 Then
                        PassPtoPYresponse(PYplates(i), CAPGEOULT, nStepPlate, 0.99, False, 0)
                        PYplates(i).POS = Math.Sqrt((HP.MyPlates(i).X - pointSecX) ^ 2 + (HP.MyPlates(i).Z - pointSecZ) ^ 2)
                        SetPYresponse_Plate(MyN, PYplates(i), HP.MyPlates(i), CAPGEOULT, HP.MyPlates(i).Ah, pd(i), HA, SettlePlateEXP, True, False, 0)
                    Else
                        ReDim PYplates(i).P(1)
                        ReDim PYplates(i).y(1)
                        PYplates(i).y(1) = PYplates(0).y(PYplates(0).y.GetUpperBound(0))
                    End If
                    If OptPerformTension Then
                        CopyPYresponse(PYplates(i), HRES.MyPlates(i).MyPYtension(MyN))
                    Else
                        CopyPYresponse(PYplates(i), HRES.MyPlates(i).MyPY(MyN))
                    End If

                Next i
            End If

            'Vertical Shaft Friction end Bearing Response
            'Warning ' adding shaft bearing response here has not been checked. Actually the CALC Function should be checked 18/04/10

            'Vertical Shaft Friction end Bearing Response
            'Warning ' adding shaft bearing response here has not been checked. Actually the CALC Function should be checked 18/04/10

            'assign the end bearing response
            Dim ShaftDia As Double
            ' The shaft diameter is the pipe diameter, replaced by the grout diameter on a grouted
            ' shaft; a nonzero SectionType replaces the circular perimeter with the user
            ' perimeter.
            ShaftDia = H.Dp
            If HP.ShaftIsGrouted Then
                ShaftDia = HP.ShaftGroutDiameter
            End If
            Dim ShaftPerimeter As Double
            ShaftPerimeter = Math.PI * ShaftDia * DS1.ProjectInfo.ConvDX
            If H.SectionType <> 0 Then ShaftPerimeter = H.PerimeterUser * DS1.ProjectInfo.ConvDX

            Dim Npoints As Integer
            Npoints = HRES.StressPoints(MyN).Z.GetUpperBound(0)
            Dim PYshaft(Npoints - 1) As PYresponse
            Dim nPoint As Integer = -1
            Dim ktop1_2(Npoints - 1) As Double
            Dim A_TOP As Double
            Dim A_DW As Double
            Dim Z_Shaft As Double
            Dim Z_iter_shaft As Double = 0
            Dim fGroutedShaft As Boolean = False
            Dim Tau As Double
            Dim Es As Double
            Dim Gs As Double
            Dim ktop1 As Double
            Dim yInput() As Double
            ' With a limited grout length or an external pipe, each segment's perimeter is
            ' recomputed as the mean of the perimeters at its two ends, instead of using the
            ' single shaft perimeter.
            If HP.ShaftIsGrouted And HP.ShaftGroutLimitLength Then
                fGroutedShaft = True
            End If
            If H.HasExternalPipe Then
                fGroutedShaft = True
            End If

            For i = Npoints To 1 Step -1

                nPoint += 1
                Tau = 0
                PosPY = 0
                If fGroutedShaft Then 'extend to grouted length 
                    A_TOP = Return_ShaftGroutPerimeterAtPoint(HRES.StressPoints(MyN), i - 1, H, DS1, HP)
                    A_DW = Return_ShaftGroutPerimeterAtPoint(HRES.StressPoints(MyN), i, H, DS1, HP)
                    ShaftPerimeter = 0.5 * (A_TOP + A_DW)
                End If
                Tau = IntegrateStressPointsShaftFriction(HRES.StressPoints(MyN), i - 1, i, ShaftPerimeter, PosPY)
                Z_iter_shaft = Z_iter_shaft + Tau

                PassPtoPYresponse(PYshaft(nPoint), Tau, nStepPlate, 0.99, False, 0)
                Es = MODsoils.SoilModel_ReturnE(HRES.StressPoints(MyN).SL(i), HRES.StressPoints(MyN).SVeff(i - 1), False)
                Gs = Es / (2 * (1 + HRES.StressPoints(MyN).SL(i).v))
                If Tau > 0 Then
                    If fGroutedShaft Then
                        A_DW = Return_ShaftGroutDiameterAtPoint(HRES.StressPoints(MyN), i, H, DS1, HP)
                        ' The grout diameter at the lower point is divided by ConvDX before it is
                        ' passed as the segment diameter.
                        Z_Shaft = A_DW / DS1.ProjectInfo.ConvDX
                        SetPYresponse_ShaftFriction(PYshaft(nPoint), Gs, ShaftPerimeter, Z_Shaft, SettlePlateEXP, Tau, PosPY, DS1.ProjectInfo, HP.MyPlates(0).D, SettleShaftEXP, SettleShaftRM, HRES.StressPoints(MyN).SL(i).Model, HRES.StressPoints(MyN).SL(i).UseStrainSoftening, HRES.StressPoints(MyN).SL(i), Z_Shaft)
                    Else
                        SetPYresponse_ShaftFriction(PYshaft(nPoint), Gs, ShaftPerimeter, ShaftDia, SettlePlateEXP, Tau, PosPY, DS1.ProjectInfo, HP.MyPlates(0).D, SettleShaftEXP, SettleShaftRM, HRES.StressPoints(MyN).SL(i).Model, HRES.StressPoints(MyN).SL(i).UseStrainSoftening, HRES.StressPoints(MyN).SL(i), ShaftDia)
                    End If
                End If


                PYshaft(nPoint).POS = Math.Sqrt((HRES.StressPoints(MyN).X(i - 1) - pointSecX) ^ 2 + (HRES.StressPoints(MyN).Z(i - 1) - pointSecZ) ^ 2)
                If PosPY > 0 Then

                    Dim distance As Double = Math.Sqrt((HP.X - HRES.StressPoints(MyN).X(i - 1)) ^ 2 + (HP.Z - HRES.StressPoints(MyN).Z(i - 1)) ^ 2)

                    ' Each segment's axial stiffness uses PosPY as its length, and the distance
                    ' from HP.X/HP.Z to the segment's upper point.
                    ktop1_2(nPoint) = Kaxial_Shaft(MyN, H, PosPY, HA, DS1.ProjectInfo, HA.Settlement_IncludeCorrosion, True, distance, HP, HRES)

                End If
            Next i
            ' The free-length stiffness is computed once, from HP.Lfree, and passed to the
            ' iteration as its kfree argument.
            ktop1 = Kaxial_Shaft(MyN, H, HP.Lfree, HA, DS1.ProjectInfo, HA.Settlement_IncludeCorrosion, True, HP.Lfree - 1, HP, HRES)
            ' the ktop1 is the k of an infinite Spring. This should only accounts for 1diameter of Pile above level of the pile (within a cone) 

            'Order all PY curves from the top
            SetYinputForPYresponse(PYplates, PYshaft, nStepPlate, yInput)

            IterateSettlementsDetailedMethod(HRES.PYresponse(MyN), PYplates, PYshaft, ktop1_2, ktop1, yInput, False, 25)

        End Sub
        ''' <summary>
        ''' Builds the displacement steps of the combined curve. It starts from every y value of
        ''' plate 0, appends the last few y values of each other plate and of every StepPYshaft-th
        ''' shaft curve, then sorts the list, removes duplicates and trims trailing negative
        ''' entries.
        ''' </summary>
        Private Sub SetYinputForPYresponse(ByRef PYplates() As PYresponse, ByRef PYshaft() As PYresponse, ByRef StepPYshaft As Integer, ByRef yInput() As Double)
            Dim i As Integer
            Dim Npoints As Integer = PYplates(0).y.GetUpperBound(0)
            ReDim yInput(Npoints)
            ' The array from the ReDim above is replaced, so yInput starts as plate 0's full y
            ' array.
            yInput = PYplates(0).y

            Dim m As Integer
            Dim j As Integer

            Dim IndexTOPlate As Integer = PYplates.GetUpperBound(0)

            'Change in 7.3.4 version
            'the first value in the yinput array should be the y value at the top of the plate
            'this is valid since the top plate is not tampered
            Dim countAft As Integer = 4
            Dim PythoCopy As Integer

            Dim j1 As Integer
            Dim LastIndex As Integer
            If IndexTOPlate > 0 Then
                For i = 1 To IndexTOPlate 'to all the other plates...


                    countAft = 4
                    Npoints = PYplates(i).y.GetUpperBound(0)

                    ' Up to five trailing points are taken from each curve. An upper bound of 10
                    ' copies indices 6..10, while an upper bound of 2 gives countAft = 2 and
                    ' copies indices 0..2. In both cases j1 leaves exactly countAft + 1 new slots.
                    countAft = Math.Min(countAft, Npoints)

                    LastIndex = yInput.GetUpperBound(0)
                    j1 = LastIndex + countAft + 1
                    ReDim Preserve yInput(j1)
                    PythoCopy = 0

                    For j = Npoints - countAft To Npoints

                        PythoCopy += 1
                        yInput(LastIndex + PythoCopy) = PYplates(i).y(j)

                    Next j

                Next i

            End If

            If PYshaft IsNot Nothing Then
                'completing the yInput array with the datapoints supporting the DRAWING of PY curve For the Pile And the external Pile
                'Look at the array value of the PYposition if you have any problem
                Dim IndexTOPile As Integer = PYshaft.GetUpperBound(0) 'to last Pile
                ' Only shaft curves 0, StepPYshaft, 2·StepPYshaft and so on contribute points;
                ' with a stride of 10 these are indices 0, 10, 20 and so on.
                For i = 0 To IndexTOPile Step StepPYshaft
                    countAft = 4
                    Npoints = PYshaft(i).y.GetUpperBound(0)

                    countAft = Math.Min(countAft, Npoints)

                    LastIndex = yInput.GetUpperBound(0)
                    j1 = LastIndex + countAft + 1
                    ReDim Preserve yInput(j1)
                    PythoCopy = 0

                    For j = Npoints - countAft To Npoints

                        PythoCopy += 1
                        yInput(LastIndex + PythoCopy) = PYshaft(i).y(j)

                    Next j
                Next i

            End If

            Array_Sort(yInput, False)

            Array_removeDuplicates(yInput)
            LastIndex = yInput.GetUpperBound(0)
            m = LastIndex

            ' Entries are dropped from the end while they are negative. If the scan reaches index
            ' 0, the sub returns without trimming.
            Do While yInput(m) < 0
                m = m - 1
                If m = 0 Then Exit Sub
            Loop

            If m <> LastIndex Then

                ReDim Preserve yInput(m)
            End If
        End Sub
        ''' <summary>
        ''' For each displacement in yInput, takes the load from the bottom plate curve. It then
        ''' moves up plate by plate: it passes the accumulated load through the shaft springs lying
        ''' below the next plate, which yields a new displacement, and adds that plate's load at the
        ''' new displacement. After the last plate, the remaining shaft springs and the free-length
        ''' spring are applied. Point 0 of the result is fixed at (0, 0).
        ''' </summary>
        Public Sub IterateSettlementsDetailedMethod_TOP_DOWN(ByRef PY As PYresponse, ByRef PYplates() As PYresponse, ByRef PYshaft() As PYresponse, ByRef kShaft() As Double, ByRef kfree As Double, ByRef yInput() As Double)
            Dim i As Integer
            Dim Indextop As Integer
            Dim Mpile As Integer
            Dim indexTOPLate As Integer
            Dim j As Integer
            Dim jPile As Integer
            Dim k As Integer
            Dim y As Double
            Dim yNew As Double
            Dim PpreviousY As Double
            Dim Pplate As Double
            Dim PinitialY As Double
            Dim Pfree As Double
            Indextop = yInput.GetUpperBound(0)

            indexTOPLate = PYplates.GetUpperBound(0)
            ResizePYresponse(PY, Indextop)
            Mpile = PYshaft.GetUpperBound(0)
            PY.y(0) = 0
            PY.P(0) = 0
            For i = 1 To Indextop
                j = 0 ' pile number
                jPile = 0 'Layer index...in Pile
                k = 0 'plate number
                y = yInput(i)

                PpreviousY = ReturnPatY(PYplates(k), y)
                If indexTOPLate > 0 Then
                    For k = 1 To indexTOPLate
                        ' jPile advances while shaft positions do not exceed the plate's position.
                        ' It stops at a segment whose position matches the plate's to three
                        ' decimals, or at the last segment.
                        Do While PYshaft(jPile).POS <= PYplates(k).POS

                            If Math.Round(PYplates(k).POS, 3) = Math.Round(PYshaft(jPile).POS, 3) Then
                                Exit Do
                            Else
                                jPile = jPile + 1
                                If jPile = Mpile Then Exit Do
                            End If
                        Loop

                        ' Carries the accumulated load from segment j to segment jPile through the
                        ' shaft curves and stiffnesses, and returns the new load together with the
                        ' displacement yNew.
                        Pplate = IterateShaftSprings_P(PpreviousY, y, PYshaft, kShaft, j, jPile, yNew)
                        PpreviousY = Pplate
                        y = yNew
                        j = jPile + 1
                        PinitialY = ReturnPatY(PYplates(k), y)
                        ' The next plate's contribution is read at the displacement reached after
                        ' the springs below it.
                        PpreviousY = PpreviousY + PinitialY
                    Next k
                End If

                ' Any shaft segments above the last plate are processed up to the final segment.
                If j <= Mpile Then
                    jPile = Mpile

                    Pplate = IterateShaftSprings_P(PpreviousY, y, PYshaft, kShaft, j, jPile, yNew)
                    PpreviousY = Pplate
                    y = yNew
                End If
                ' A positive free-length stiffness adds the elastic shortening or elongation of
                ' the free length to the displacement; a zero stiffness adds nothing.
                If kfree > 0 Then
                    Pfree = DX_Spring(PpreviousY, kfree)
                    y = y + Pfree
                End If
                PY.y(i) = y
                PY.P(i) = PpreviousY
            Next i
        End Sub
#End Region ' detailed Method
#End Region 'PLATE SETTLEMENT

    End Class
End Module
End Namespace
