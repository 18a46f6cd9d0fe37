' Computes the ultimate compression and tension capacity of one helical plate at a given stage
' from a CPT sounding. When the sounding does not cover the plate, it uses caller-supplied initial
' values instead. The routine first resolves the soil at the plate and stores it for the stage. It
' then sets a depth window around the plate from the pile type and the chosen search method, and
' reduces the per-sample unit resistances of the selected CPT method to one value that is
' multiplied by the plate area. A second window above the plate gives the tension value, and
' results go to the report object and to the plate's per-stage arrays.
Option Strict Off
Imports System.Math

Namespace DEEPEX2014

    Partial Module MOD_PileSettlementAnalysis

        Partial Public Class PileAnalysisCalculator
            ''' <summary>
            ''' Returns the ultimate compression capacity and also hands back the tension capacity
            ''' through Q1T; both are stored on P at index MyN. QcompInitial, QtensInitial and
            ''' EsoilCinitial are used only when the matching CPT window is not usable. The EC7
            ''' branch reads soil type and friction angle back from P.MySL(MyN), so that slot must
            ''' accept the soil written near the start.
            ''' </summary>
            Public Function CalculatePlateCapGEO_ULT_CPT_FEM3D(ByRef P As MOD_Helical.HelicPlateResults,
                                                               ByRef MyN As Integer,
                                                               ByRef ST As Stage,
                                                               ByRef GWT As GroundWater,
                                                               ByRef MyB As Boring,
                                                               ByRef MySoils As List(Of Soil),
                                                               ByRef tempUserCode As General_SoilCode,
                                                               ByRef DS1 As DesignSection,
                                                               ByRef UseCustomLineMode As Boolean,
                                                               ByRef SP As Helical_Pile,
                                                               ByRef CPTrec As CPTlog,
                                                               ByRef Q1T As Double,
                                                               ByRef MyXL As MyXML_Result, ByRef MyDES As String,
                                                               ByRef QcompInitial As Double,
                                                               ByRef QtensInitial As Double,
                                                               ByRef EsoilCinitial As Double,
                                                               ByRef HP As Helical_Pile,
                                                               ByRef HA As Helical_Analysis_Settings,
                                                               ByRef P3 As Project3D_Deep) As Double

                ' Reset before any branch runs, so the ByRef output never carries a value left by
                ' an earlier call.
                Q1T = 0.0#
                Dim Qt As Double
                Dim MyS As Soil, coh As Double, fr As Double
                Dim coh_eff As Double, kPa As Double = 1000.0#, m As Double = 12.0#
                Dim gw As Double, hw As Double, u As Double
                Dim TotNstages As Integer, i As Integer
                Dim ElevPileTip As Double, ElevPileTop As Double
                Dim searchD_below As Double, searchD_above As Double, maxDsearchbelow As Double
                Dim Esoil As Double, Gsoil As Double = 0.0#, nsamples As Integer = 0, OCR As Double
                Dim CPT_available As Boolean
                Dim CPTtension_available As Boolean
                Dim MinCPTvalue As Double, MaxCPTvalue As Double
                Dim searchD_start As Double, searchD_end As Double, maxDsearchAbove As Double
                Dim istart As Integer, iend As Integer, qq As Integer, QC As Double, ff As Integer, qfric As Double, Qf As Double
                Dim npoints As Integer
                Dim QULT_Array() As Double, fricArray() As Double, ESOIL_Array() As Double, OCR_Array() As Double
                Dim PHI_Array() As Double, qc_Array() As Double, fs_Array() As Double

                ' Project conversion factors replace the default pressure and length factors when
                ' the unit system index is 2 or higher.
                If DS1.ProjectInfo.UnitSystem >= 2 Then kPa = DS1.ProjectInfo.ConvC : m = DS1.ProjectInfo.ConvLD

                ' The stage used for soil adjustment is capped at the project's stage count, so a
                ' stage past the last one is treated as the last.
                TotNstages = Min(MyN, DS1.GetNumberOfStages)

#Region "Find Soil Average Shear Strength from the surrounding boring data"
                'soil and shear strength in the vicinity 
                MyS = ModMain.SoilAt_XYZ(MyN, P.X, P.Z, DS1, MyB, MySoils, tempUserCode, False, UseCustomLineMode, False, False, P3.Slabs, P3)

                ' The soil found by position is replaced by the boring layer at the plate
                ' elevation, adjusted for staging and codes. The layer's OCR is copied only when
                ' the layer index is greater than zero.
                i = ModBorings.LayerIndexAtEL(MyB, P.Z)
                MyS = ModMain.SoilAt_AdjustForStagingAndCodes(TotNstages, P.Z, DS1, MyB, MySoils(i), tempUserCode, False, False, False, P3)
                If i > 0 Then MyS.OCR = MyB.MyLayers(i).OCR

                ' Cohesion is scaled by the pressure factor, and the friction angle is converted
                ' from degrees to radians.
                coh = MyS.c / kPa
                fr = MyS.FR * PI / 180.0#
                ' The write is guarded so that a failure to store the soil for this stage does not
                ' stop the capacity calculation.
                Try
                    P.MySL(MyN) = MyS
                Catch ex As Exception
                End Try

                ' Hydrostatic pore pressure at the plate depth, from the groundwater setting and
                ' the water elevation at the plate's plan position.
                gw = WaterGW(DS1)
                hw = P3.GetWaterElevation(P.X, P.Y, MyN, DS1)
                u = Water_Uhydrostatic(hw, P.Z, gw)
#End Region


#Region "Setup Pile Tip Resistance"
                'Compute the ultimate TipResistance from the CPT  per 2019 FHWA GEC-8  (See Article 10.8.2.4a.2 pg 568)

                'the searching needs to be over about 1D below the tip and 8D above the tip per FHWA GEC 8 2019
                'find based on user multiplier values

                'user values
                searchD_below = 2.0
                ' Helical plates search 1.5 diameters by default and other piles 2. The distance
                ' above uses the same multiplier unless the selected method overrides it.
                If HP.isHelical Then searchD_below = 1.5
                searchD_above = searchD_below
                CPT_available = False : CPTtension_available = False

                ' Method 0 keeps the defaults, 1 takes the user multipliers, and 2 derives them
                ' from the Eslami-Fellenius zone around the tip.
                Select Case HA.CPT_TipSearchMethod
                    Case = 0
                        'default
                    Case = 1
                        'custom
                        searchD_above = HA.CPT_SearchD_aboveTip
                        searchD_below = HA.CPT_SearchD_belowTip
                    Case = 2
                        'use Eslami and Fellenius measurement
                        Dim depthAbove As Double, depthBelow As Double
                        searchD_start = Y_SurfaceGeneral(MyN, P.X, DS1, P3) - P.Z
                        GetCPT_EslamiFellenius_DepthAboveAndBelowTip(CPTrec, P, DS1.ProjectInfo, searchD_start, depthAbove, depthBelow, HP)
                        ' Zone depths are converted into multiples of the plate diameter, so the
                        ' window below is built the same way for every method. Example: plate at
                        ' depth 10.0, zone from 9.1 to 10.6 and diameter 0.3 give 3 diameters
                        ' above and 2 below.
                        searchD_above = (searchD_start - depthAbove) / (P.D * DS1.ProjectInfo.ConvDX)
                        searchD_below = (depthBelow - searchD_start) / (P.D * DS1.ProjectInfo.ConvDX)
                End Select


                'find CPT index at pile tip
                ElevPileTip = Max(MyB.EL(1) - P.Z - P.D * DS1.ProjectInfo.ConvDX * searchD_above, 0.05)
                ' Both values are depths below the boring's top elevation, whatever their names.
                ' The start is the plate depth minus the distance above, floored at 0.05. The end
                ' is the plate depth plus the distance below, scaled by |sin| of the pile angle.
                ' Example: top 100, plate at 90, diameter 0.3, multiplier 1.5 and angle 90 give
                ' 9.55 to 10.45. searchD_end is kept because the tension window reuses it.
                searchD_end = P.D * DS1.ProjectInfo.ConvDX * searchD_below
                ElevPileTop = MyB.EL(1) - P.Z + searchD_end * Abs(Math.Sin(HP.Angle * PI / 180.0))

                'find min and max depth below top of ground surface for pile tip
                istart = CPTrec.FindIndexAtDepth(ElevPileTip)
                iend = CPTrec.FindIndexAtDepth(ElevPileTop)
                ' The window counts as usable only if both ends fall inside the sounding and both
                ' end samples have a positive behaviour type; samples between the ends are not
                ' checked.
                If iend >= 0 And istart >= 0 Then
                    If CPTrec.Samples(istart).SBTn > 0 And CPTrec.Samples(iend).SBTn > 0 Then CPT_available = True
                End If

#End Region

                If CPT_available Then
                    'we have a valid CPT profile for tip resistance, so let's find qult

                    npoints = iend - istart
                    ' The upper bound is iend-istart, giving one slot per sample from istart to
                    ' iend inclusive.
                    ReDim QULT_Array(npoints)
                    ReDim fricArray(npoints)
                    ReDim ESOIL_Array(npoints)
                    ReDim OCR_Array(npoints)

                    ' Every branch sets Qt as a unit resistance times the plate area P.Ah. Methods
                    ' 0, 1, 2 and 4 share one reduction from minimum, average and maximum. Method
                    ' 3 takes the minimum over candidate depths, and method 5 the geometric
                    ' average of qt over its own zone.
                    Select Case HA.CPT_TipMethod
                        Case = 0, 1 'both LPC and Schmertmann will use the average based on the cpt data.
                            Dim MyMethod As New CPT_LPC_method
                            qq = -1 : ff = -1
                            Dim tempsoil As Integer
                            For i = istart To iend
                                ' qq and ff advance together from zero, so the capacity, modulus
                                ' and OCR arrays stay aligned sample by sample.
                                qq = qq + 1 : ff = ff + 1
                                tempsoil = CPTrec.Samples(i).ReturnGeneralSoilType(CPTrec.Samples(i).SBTn)
                                QULT_Array(qq) = MyMethod.Return_qUlt(CPTrec.Samples(i).MyData.qt, tempsoil, DS1.ProjectInfo)
                                If HA.Soil_EstimateE_FromSPT Then ESOIL_Array(ff) = CPTrec.Samples(i).MeanEs
                                If HA.Soil_EstimateOCR_FromSPT Then OCR_Array(ff) = CPTrec.Samples(i).MeanOCR
                            Next
                            MinCPTvalue = Array_FindMin(QULT_Array)
                            MaxCPTvalue = Array_FindMax(QULT_Array)
                            Qf = Array_FindAverage(QULT_Array)
                            If HA.CPT_TipUseGeometricAverage Then Qf = Array_FindGeometricAverage(QULT_Array)
                            ' The chosen average is passed with the sample minimum, the sample
                            ' maximum and the user percentage, and the helper returns the design
                            ' unit resistance from those three values.
                            Qf = ReturnValBetweenLowAveHigh(MinCPTvalue, Qf, MaxCPTvalue, HA.CPT_fs_PercentToUpper)
                            Qt = Qf * P.Ah

                        Case = 2 'FHWA GEC 8 2019
                            Dim MyMethod As New CPT_FHWA_GE8
                            qq = -1 : ff = -1
                            Dim tempsoil As Integer
                            For i = istart To iend
                                qq = qq + 1 : ff = ff + 1
                                tempsoil = CPTrec.Samples(i).ReturnGeneralSoilType(CPTrec.Samples(i).SBTn)
                                ' In this method the per-sample value depends on the installation
                                ' method and the user percentage rather than on the soil type.
                                QULT_Array(qq) = MyMethod.Return_qUlt(HP.PileInstallMethod, CPTrec.Samples(i).MyData.qt, DS1.ProjectInfo, HA.CPT_fs_PercentToUpper)
                                If HA.Soil_EstimateE_FromSPT Then ESOIL_Array(ff) = CPTrec.Samples(i).MeanEs
                                If HA.Soil_EstimateOCR_FromSPT Then OCR_Array(ff) = CPTrec.Samples(i).MeanOCR
                            Next
                            MinCPTvalue = Array_FindMin(QULT_Array)
                            MaxCPTvalue = Array_FindMax(QULT_Array)
                            Qf = Array_FindAverage(QULT_Array)
                            If HA.CPT_TipUseGeometricAverage Then Qf = Array_FindGeometricAverage(QULT_Array)
                            Qf = ReturnValBetweenLowAveHigh(MinCPTvalue, Qf, MaxCPTvalue, HA.CPT_fs_PercentToUpper)
                            Qt = Qf * P.Ah

                        Case = 3    'extended EC7 method
                            Dim MyMethod As New CPT_EC7_Method
                            Dim b As Double, beff As Double, Qp As Double = 0.0#
                            Dim zsearch As Double, qav As Double, qlow As Double
                            Dim qav_q As Double, qcounter As Integer, istart_q As Integer, iend_q As Integer
                            Dim QULT_q() As Double
                            ' b is the plate diameter and beff is the diameter of the first shaft
                            ' section, both in project length units.
                            b = P.D * DS1.ProjectInfo.ConvDX

                            beff = P3.NonHelicalSections(HP.Li(0).NonHelicalIndex).getD
                            beff = beff * DS1.ProjectInfo.ConvDX
                            ' Qp holds the bell height when a belled caisson is used, and is
                            ' zeroed for helical piles.
                            If SP.UseBelledCaisson Then Qp = SP.BelledHeight 'NOTE: for this method the "Qp" variable for BelledHeight

                            'NOT USED BY EC7 EXTENDED METHOD
                            If HP.isHelical Then Qp = 0.0#

                            ' The tip depth is measured again from the general ground surface
                            ' rather than from the boring top, so this branch's window can differ
                            ' from the one found above.
                            ElevPileTip = Y_SurfaceGeneral(MyN, P.X, DS1, P3) - P.Z
                            i = CPTrec.FindIndexAtDepth(ElevPileTip)
                            qcounter = -1
                            ' The embedded length in plate diameters is passed to the method as
                            ' the depth-above ratio.
                            maxDsearchAbove = (HP.Lfix + HP.Lfree) / b

                            ' The branch needs an index above zero; otherwise Qt keeps its default
                            ' of zero for EC7.
                            If i > 0 Then
                                'for this method the search is always over the length L below ground surface
                                zsearch = Max(0.0#, ElevPileTip - 8 * b * Abs(Math.Sin(HP.Angle * PI / 180.0)))
                                istart_q = CPTrec.FindIndexAtDepth(zsearch)
                                ' qav is the average qt over 8 diameters above the tip, scaled by
                                ' |sin| of the angle and floored at the surface.
                                CPTrec.Findaverage_qt(zsearch, ElevPileTip, qav)
                                ' Candidate depths below the tip run from 0.7 to about 4.0
                                ' diameters in steps of 0.1. Each depth for which both the lowest
                                ' and the average qt between the tip and that depth are found adds
                                ' one candidate qult.
                                maxDsearchbelow = 0.7
                                Do
                                    zsearch = Max(0.0#, ElevPileTip + maxDsearchbelow * b * Abs(Math.Sin(HP.Angle * PI / 180.0)))
                                    iend_q = CPTrec.FindIndexAtDepth(zsearch)
                                    If iend_q >= 0 And istart_q >= 0 Then
                                        If CPTrec.Findlow_qt(ElevPileTip, zsearch, qlow) And CPTrec.Findaverage_qt(ElevPileTip, zsearch, qav_q) Then
                                            qcounter = qcounter + 1
                                            ReDim Preserve QULT_q(qcounter)
                                            QULT_q(qcounter) = MyMethod.Return_qUlt(HP.PileInstallMethod, P.MySL(MyN).SoilType, qlow, qav_q, qav, DS1.ProjectInfo, P.MySL(MyN).FR * PI / 180.0#, maxDsearchAbove, Qp, beff, b)
                                        End If
                                    End If
                                    maxDsearchbelow = maxDsearchbelow + 0.1
                                Loop Until maxDsearchbelow > 4.0#

                                ' Modulus and OCR samples are taken from the original tip window
                                ' istart..iend, not from the EC7 search range.
                                If HA.Soil_EstimateE_FromSPT Then
                                    qcounter = -1
                                    For i = istart To iend
                                        qcounter = qcounter + 1
                                        ESOIL_Array(qcounter) = CPTrec.Samples(i).MeanEs
                                    Next
                                    Esoil = Array_FindAverage(ESOIL_Array)
                                End If

                                If HA.Soil_EstimateOCR_FromSPT Then
                                    qcounter = -1
                                    For i = istart To iend
                                        qcounter = qcounter + 1
                                        OCR_Array(qcounter) = CPTrec.Samples(i).MeanOCR
                                    Next
                                End If

                                ' The smallest candidate governs. For example, candidates 4200,
                                ' 3900 and 4100 give 3900 times the plate area.
                                Qt = Array_FindMin(QULT_q) * P.Ah
                            End If


                        Case = 4    'LCPC method 1982 aka French Method
                            Dim MyMethod As New CPT_LCPC_Method_1982
                            qq = -1 : ff = -1
                            Dim tempsoil As Integer
                            For i = istart To iend
                                qq = qq + 1 : ff = ff + 1
                                tempsoil = CPTrec.Samples(i).ReturnGeneralSoilType(CPTrec.Samples(i).SBTn)
                                QULT_Array(qq) = MyMethod.Return_Qult(HP.PileInstallMethod, CPTrec.Samples(i).MyData.qt, tempsoil, DS1.ProjectInfo)
                                If HA.Soil_EstimateE_FromSPT Then ESOIL_Array(ff) = CPTrec.Samples(i).MeanEs
                                If HA.Soil_EstimateOCR_FromSPT Then OCR_Array(ff) = CPTrec.Samples(i).MeanOCR
                            Next
                            MinCPTvalue = Array_FindMin(QULT_Array)
                            MaxCPTvalue = Array_FindMax(QULT_Array)
                            Qf = Array_FindAverage(QULT_Array)
                            If HA.CPT_TipUseGeometricAverage Then Qf = Array_FindGeometricAverage(QULT_Array)
                            Qf = ReturnValBetweenLowAveHigh(MinCPTvalue, Qf, MaxCPTvalue, HA.CPT_fs_PercentToUpper)
                            Qt = Qf * P.Ah

                        Case = 5    'Eslami and Fellenius Resistance
                            Dim MyMethod As New CPT_Elsami_Fellenious_Method
                            Dim qtu As Double
                            Dim depthAbove As Double, depthBelow As Double
                            searchD_start = Y_SurfaceGeneral(MyN, P.X, DS1, P3) - P.Z
                            GetCPT_EslamiFellenius_DepthAboveAndBelowTip(CPTrec, P, DS1.ProjectInfo, searchD_start, depthAbove, depthBelow, HP)
                            ' The start and end indices are replaced by the Eslami-Fellenius zone,
                            ' and every array is resized to that zone's sample count.
                            istart = CPTrec.FindIndexAtDepth(depthAbove)
                            iend = CPTrec.FindIndexAtDepth(depthBelow)

                            If istart >= 0 And iend >= 0 Then
                                ff = iend - istart
                                ReDim qc_Array(ff)
                                ReDim fs_Array(ff)
                                ReDim ESOIL_Array(ff)
                                ReDim OCR_Array(ff)
                                ff = -1
                                For qq = istart To iend
                                    ff = ff + 1
                                    qc_Array(ff) = CPTrec.Samples(qq).MyData.qt
                                    fs_Array(ff) = CPTrec.Samples(qq).MyData.fs
                                    If HA.Soil_EstimateE_FromSPT Then ESOIL_Array(ff) = CPTrec.Samples(qq).MeanEs
                                    If HA.Soil_EstimateOCR_FromSPT Then OCR_Array(ff) = CPTrec.Samples(qq).MeanOCR
                                Next

                                ' The geometric average of qt over the zone is passed to the
                                ' method with the side-friction setting and the plate diameter.
                                qtu = Array_FindGeometricAverage(qc_Array)
                                Qf = MyMethod.Return_Qult(qtu, HA.CPT_fsSideMethod, P.D, DS1.ProjectInfo)
                                Qt = Qf
                                Qt = Qt * P.Ah
                            End If
                    End Select

                    ' Averages are taken over whatever the active branch filled in. The OCR
                    ' average overwrites the OCR of the soil stored for this stage.
                    If HA.Soil_EstimateE_FromSPT And ESOIL_Array IsNot Nothing Then Esoil = Array_FindAverage(ESOIL_Array)
                    If HA.Soil_EstimateOCR_FromSPT And OCR_Array IsNot Nothing Then P.MySL(MyN).OCR = Array_FindAverage(OCR_Array)

                Else
                    ' Without a usable window, the caller's initial compression capacity and
                    ' modulus are used unchanged.
                    Qt = QcompInitial
                    Esoil = EsoilCinitial
                End If

                With CPTrec
                    'find tension resistance
                    iend = .FindIndexAtDepth(MyB.EL(1) - P.Z)
                    ' The tension window runs upward from the plate depth by the same distance
                    ' used below the plate for compression, scaled by |sin| of the angle and
                    ' floored at 0.25. istart is the upper end and iend is the plate.
                    ElevPileTop = MyB.EL(1) - P.Z - searchD_end * Abs(Math.Sin(HP.Angle * PI / 180.0))
                    ElevPileTop = Max(ElevPileTop, 0.25)
                    istart = CPTrec.FindIndexAtDepth(ElevPileTop)
                    If iend >= 0 And istart >= 0 Then
                        If CPTrec.Samples(istart).SBTn > 0 And CPTrec.Samples(iend).SBTn > 0 Then CPTtension_available = True
                    End If
                End With
                If CPTtension_available Then
                    'find Qtension based on CPT
                    ReDim qc_Array(nsamples), fs_Array(nsamples)
                    npoints = iend - istart
                    ReDim QULT_Array(npoints)
                    ReDim ESOIL_Array(npoints)
                    ReDim PHI_Array(npoints)
                    ' Only methods 0 to 2 produce a CPT tension value, as a plain arithmetic
                    ' average of per-sample qult times plate area with no min/max reduction. The
                    ' other methods set zero when the window is valid and do not fall back to the
                    ' user value.
                    Select Case HA.CPT_TipMethod
                        Case = 0, 1 'both LPC and Schmertmann will use the average based on the cpt data.
                            Dim MyMethod As New CPT_LPC_method
                            qq = -1 : ff = -1
                            Dim tempsoil As Integer
                            For i = istart To iend
                                qq = qq + 1 : ff = ff + 1
                                tempsoil = CPTrec.Samples(i).ReturnGeneralSoilType(CPTrec.Samples(i).SBTn)
                                QULT_Array(qq) = MyMethod.Return_qUlt(CPTrec.Samples(i).MyData.qt, tempsoil, DS1.ProjectInfo)
                                If HA.Soil_EstimateE_FromSPT Then ESOIL_Array(ff) = CPTrec.Samples(i).MeanEs
                            Next
                            Q1T = Array_FindAverage(QULT_Array) * P.Ah
                        Case = 2 'FHWA GEC 8 2019
                            Dim MyMethod As New CPT_FHWA_GE8
                            qq = -1 : ff = -1
                            Dim tempsoil As Integer
                            For i = istart To iend
                                qq = qq + 1 : ff = ff + 1
                                tempsoil = CPTrec.Samples(i).ReturnGeneralSoilType(CPTrec.Samples(i).SBTn)
                                QULT_Array(qq) = MyMethod.Return_qUlt(HP.PileInstallMethod, CPTrec.Samples(i).MyData.qt, DS1.ProjectInfo, HA.CPT_fs_PercentToUpper)
                                If HA.Soil_EstimateE_FromSPT Then ESOIL_Array(ff) = CPTrec.Samples(i).MeanEs
                            Next
                            Q1T = Array_FindAverage(QULT_Array) * P.Ah
                        Case = 3    'extended EC7 method

                            Q1T = 0.0
                        Case Else    'LCPC method 1982 And Eslami  And Fellenius method
                            Q1T = 0.0#
                    End Select
                Else
                    'use user defined value
                    Q1T = QtensInitial
                End If

                ' Both capacities are reported rounded to three decimals, under the compression
                ' and tension labels.
                MyXL.Add_TwoParameterMultiply("Q", MyDES & ".ULT.Comp", "q", "comp.ULT", "A", "PL", Math.Round(Qt, 3), DS1.ProjectInfo.UnitS)
                MyXL.Add_TwoParameterMultiply("Q", MyDES & ".ULT.Tension", "q", "tension.ULT", "A", "PL", Math.Round(Q1T, 3), DS1.ProjectInfo.UnitS)

                ' Esoil is set from CPT samples, or from the initial value when no tip window
                ' was found.
                If HA.Soil_EstimateE_FromSPT Then
                    P.Esoil(MyN) = Esoil
                    ' With a positive initial modulus, the shear modulus is the initial one scaled
                    ' by Esoil/EsoilCinitial, which equals Esoil/(2(1+v)). The ratio form is
                    ' skipped when the initial modulus is zero, which avoids dividing by zero.
                    ' Example: Esoil 26000 and v 0.3 give 10000.
                    If EsoilCinitial > 0.0# Then
                        Gsoil = EsoilCinitial / (2 * (1 + MyS.v))
                        P.Gsoil(MyN) = Gsoil * Esoil / EsoilCinitial
                    Else
                        P.Gsoil(MyN) = Esoil / (2 * (1 + MyS.v))
                    End If
                End If

                ' Per-stage results are stored on the plate, and the compression value becomes the
                ' return value.
                P.CAPGEOULT(MyN) = Qt

                P.CAPGEOULT_TENS(MyN) = Q1T
                CalculatePlateCapGEO_ULT_CPT_FEM3D = Qt
            End Function

        End Class


    End Module

End Namespace
