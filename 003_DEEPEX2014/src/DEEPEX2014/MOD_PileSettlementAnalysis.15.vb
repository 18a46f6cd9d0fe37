' Estimates the ultimate geotechnical compression and tension capacity of one helical plate at one
' construction stage from a CPT log. The calculator looks up the soil at the plate and sizes a
' depth window above and below the plate tip in plate diameters. It converts each CPT sample in
' that window to a unit tip resistance with the chosen CPT method, reduces those values to one
' design value and multiplies by the plate area. A second window above the plate gives the tension
' value. Results go back into the plate's per-stage arrays and the XML result report, and can
' update the soil modulus and OCR.
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.ModuleDeep2D
Imports DEEPEX2014.ModuleDeep3D_IO
Imports DEEPEX2014.MOD_Settlement

Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis
    'Module Description:
    'This module contains the functions/subroutines required for pile settlement analysis and plate load simulation. Includes Calculator class for axial load-settlement and bearing calculations.
    Partial Public Class PileAnalysisCalculator
        ''' <summary>
        ''' Returns the ultimate compression capacity and sets Q1T to the ultimate tension capacity
        ''' through ByRef; both are also stored in P.CAPGEOULT(MyN) and P.CAPGEOULT_TENS(MyN). When
        ''' a window's end samples are missing or unclassified, QcompInitial or QtensInitial is used
        ''' instead. P.Esoil and P.Gsoil for the stage change only when HA.Soil_EstimateE_FromSPT is
        ''' set.
        ''' </summary>
        Public Function CalculatePlateCapGEO_ULT_CPT(ByRef P As HelicPlateResults, ByRef MyN As Integer, ByRef ST As Stage, ByRef GWT As GroundWater, _
                                                ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS1 As DesignSection, ByRef UseCustomLineMode As Boolean, _
                                                ByRef SP As Helical_Pile, ByRef CPTrec As CPTlog, ByRef Q1T As Double, ByRef MyXL As MyXML_Result, ByRef MyDES As String, ByRef QcompInitial As Double, ByRef QtensInitial As Double, ByRef EsoilCinitial As Double, ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByRef P3 As Project3D_Deep) As Double
            'This function will calculate the static analysis of the plate capacity from CPT data
            Q1T = 0
            Dim QcompPile As Double
            'USES GEO3 METHOD for SAND and CLAY
            Dim FSapplied As Double = 1000, LD_Applied As Double = 12
            ' Project unit systems 2 and above replace the default divisor and length factor with
            ' the project's conversion constants.
            If DS1.ProjectInfo.UnitSystem >= 2 Then
                FSapplied = DS1.ProjectInfo.ConvC
                LD_Applied = DS1.ProjectInfo.ConvLD
            End If
            '*********Use of CPT excel sheet to calculate relationships
            Dim tempS As Soil = SoilAt_XYZ(MyN, P.X, P.Z, DS1, MyB, MySoils, tempUserCode, False, UseCustomLineMode, False, False, P3.Slabs, P3)
            Dim C1 As Double = tempS.c / FSapplied, FR1 As Double = tempS.FR * Math.PI / 180
            ' The soil at the plate location is stored for this stage. Any exception on the
            ' assignment is swallowed so the calculation continues. Later steps read P.MySL(MyN)
            ' back for the TNO friction angle and the OCR update.
            Try
                P.MySL(MyN) = tempS
            Catch ex As Exception
            End Try

            'initial elevations of water for each layer
            Dim U1 As Double
            Dim MyL As Integer
            U1 = Water_UatXYZ(MyN, DS1, P.X, P.Z, 0, DS1.ProjectInfo)
            Dim EL_W1 As Double = Water_EL(MyN, P.X, DS1, MyL, DS1.Staging.Item(0).S(MyN))
            'default pile_analysis input values for Depth below/above pileTip and CPT values 
            Dim PilefactorDown As Double = 2
            If HP.isHelical = True Then
                PilefactorDown = 1.5
            End If
            Dim PilefactorUp As Double = PilefactorDown
            Dim ESSEsoil As Double
            Dim G50_Cinitial As Double
            Dim SBTn_exists_down As Boolean = False
            Dim SBTn_exists_up As Boolean = False
            ' Method 0 keeps the defaults and method 1 takes user-entered diameters above and
            ' below the tip. Method 2 converts the Eslami-Fellenius zone depths into diameters,
            ' e.g. tip depth 10, zone top 9.4 and a converted diameter of 0.3 give PilefactorUp =
            ' 2.
            Select Case HA.CPT_TipSearchMethod
                Case 0 'Low average high
                Case 1
                    PilefactorUp = HA.CPT_SearchD_aboveTip
                    PilefactorDown = HA.CPT_SearchD_belowTip
                Case 2
                    Dim YtipM As Double = Y_SurfaceGeneral(MyN, P.X, DS1, P3) - P.Z
                    Dim YUP, YDOWN As Double
                    GetCPT_EslamiFellenius_DepthAboveAndBelowTip(CPTrec, P, DS1.ProjectInfo, YtipM, YUP, YDOWN, HP)
                    PilefactorUp = (YtipM - YUP) / (P.D * DS1.ProjectInfo.ConvDX)
                    PilefactorDown = (YDOWN - YtipM) / (P.D * DS1.ProjectInfo.ConvDX)
            End Select

            'Don't go below the first elevation
            Dim EL_start As Double = Math.Max(MyB.EL(1) - P.Z - P.D * DS1.ProjectInfo.ConvDX * PilefactorUp, 0.05)                     ' default=0.05
            ' MyB.EL(1) - P.Z is the plate depth below the boring's first elevation. The window
            ' top is that depth less PilefactorUp diameters, never shallower than 0.05 and not
            ' projected by the pile angle. The bottom adds PilefactorDown diameters times the sine
            ' of the angle. Example: depth 10, converted diameter 0.3, factors 2 and a 90 degree
            ' angle give a window from 9.4 to 10.6.
            Dim EL_End As Double = P.D * DS1.ProjectInfo.ConvDX * PilefactorDown
            Dim tempEndEL As Double = MyB.EL(1) - P.Z + EL_End * Math.Abs(Math.Sin(HP.Angle * Math.PI / 180))


            Dim index1Start As Integer = CPTrec.FindIndexAtDepth(EL_start)
            Dim index2End As Integer = CPTrec.FindIndexAtDepth(tempEndEL)
            Dim n1 As Integer
            Dim n2 As Integer

            ' A negative index counts as no data at that depth. Compression values are computed
            ' only when both window ends are found and both samples carry a soil behaviour type
            ' (SBTn above zero).
            If index2End >= 0 And index1Start >= 0 Then
                If CPTrec.Samples(index1Start).SBTn > 0 And CPTrec.Samples(index2End).SBTn > 0 Then
                    SBTn_exists_down = True
                End If
            End If

            Dim MEss() As Double, MOCR() As Double
            If SBTn_exists_down = True Then
                ' VB arrays declared with upper bound n1 hold index2End - index1Start + 1 entries,
                ' one per sample in the window, so each loop's count runs from 0 to n1.
                n1 = index2End - index1Start
                Dim M2back(n1) As Double, Mfront(n1) As Double
                ReDim MEss(n1), MOCR(n1)

                ' Each case yields a unit tip resistance, multiplied by the plate area P.Ah at the
                ' end of the case.
                Select Case HA.CPT_TipMethod
                    Case 0, 1 ' fully drained 
                        Dim CPT_METHOD As New CPT_LPC_method
                        Dim count As Integer = -1
                        For Jnn = index1Start To index2End
                            count += 1
                            ' The sample's SBTn is mapped to a general soil type, which
                            ' Return_qUlt uses together with the corrected tip resistance qt.
                            Dim SBTnIndex As Integer = CPTrec.Samples(Jnn).ReturnGeneralSoilType(CPTrec.Samples(Jnn).SBTn)
                            M2back(count) = CPT_METHOD.Return_qUlt(CPTrec.Samples(Jnn).MyData.qt, SBTnIndex, DS1.ProjectInfo)

                            ' With the estimate flags set, each sample's mean modulus and OCR are
                            ' collected alongside, to be averaged after the Select.
                            If HA.Soil_EstimateE_FromSPT = True Then
                                MEss(count) = CPTrec.Samples(Jnn).MeanEs
                            End If
                            If HA.Soil_EstimateOCR_FromSPT = True Then
                                MOCR(count) = CPTrec.Samples(Jnn).MeanOCR
                            End If
                        Next

                        ' The window is reduced to one value: the arithmetic mean, or the
                        ' geometric mean when requested. That value is passed with the minimum,
                        ' maximum and HA.CPT_fs_PercentToUpper to ReturnValBetweenLowAveHigh for
                        ' the design unit resistance.
                        Dim qMIN = Array_FindMin(M2back)
                        Dim qMax = Array_FindMax(M2back)
                        QcompPile = Array_FindAverage(M2back)
                        If HA.CPT_TipUseGeometricAverage = True Then
                            QcompPile = Array_FindGeometricAverage(M2back)
                        End If
                        QcompPile = ReturnValBetweenLowAveHigh(qMIN, QcompPile, qMax, HA.CPT_fs_PercentToUpper)
                        QcompPile *= P.Ah

                    Case CPT_Tip_Method.CPTmethod_FHWA_GE8 'fully drained (FHWA/NHI-06/#/58-059)
                        Dim CPT_METHOD As New CPT_FHWA_GE8
                        Dim count As Integer = -1
                        For Jnn = index1Start To index2End
                            count += 1
                            Dim SBTnIndex As Integer = CPTrec.Samples(Jnn).ReturnGeneralSoilType(CPTrec.Samples(Jnn).SBTn)
                            ' Unlike the LPC case, this method takes the installation method and
                            ' the percent-to-upper setting instead of the soil type. The window
                            ' reduction that follows is the same.
                            M2back(count) = CPT_METHOD.Return_qUlt(HP.PileInstallMethod, CPTrec.Samples(Jnn).MyData.qt, DS1.ProjectInfo, HA.CPT_fs_PercentToUpper)
                            If HA.Soil_EstimateE_FromSPT = True Then
                                MEss(count) = CPTrec.Samples(Jnn).MeanEs
                            End If
                            If HA.Soil_EstimateOCR_FromSPT = True Then
                                MOCR(count) = CPTrec.Samples(Jnn).MeanOCR
                            End If
                        Next
                        Dim qMIN = Array_FindMin(M2back)
                        Dim qMax = Array_FindMax(M2back)
                        QcompPile = Array_FindAverage(M2back)
                        If HA.CPT_TipUseGeometricAverage = True Then
                            QcompPile = Array_FindGeometricAverage(M2back)
                        End If
                        QcompPile = ReturnValBetweenLowAveHigh(qMIN, QcompPile, qMax, HA.CPT_fs_PercentToUpper)
                        QcompPile *= P.Ah


                    Case CPT_Tip_Method.CPTmethod_EC7_TNO 'TNO Method
                        Dim CPT_METHOD As New CPT_EC7_Method
                        ' L2 is the plate diameter. D2 is the diameter of the non-helical section
                        ' used by the first lead section. Both are converted with ConvDX. A bell
                        ' height counts only for a non-helical pile with a belled caisson.
                        Dim L2 As Double = P.D * DS1.ProjectInfo.ConvDX
                        Dim D2 As Double = P3.NonHelicalSections.Item(HP.Li(0).NonHelicalIndex).getD
                        D2 *= DS1.ProjectInfo.ConvDX
                        Dim Belled As Double = 0.0
                        If SP.UseBelledCaisson = True Then
                            Belled = SP.BelledHeight
                        End If
                        If HP.isHelical = True Then
                            Belled = 0.0
                        End If
                        Dim YtipM As Double = Y_SurfaceGeneral(MyN, P.X, DS1, P3) - P.Z
                        Dim CPTIndex As Integer = CPTrec.FindIndexAtDepth(YtipM)
                        Dim count As Integer = -1
                        Dim LFIX_LFREE_capgeo As Double = (HP.Lfix + HP.Lfree) / L2
                        ' This case builds its own zones around the tip and runs only when the tip
                        ' sample index is above zero.
                        If CPTIndex > 0 Then

                            ' Above the tip the zone reaches eight diameters projected by the pile
                            ' angle, and not above depth 0. Its average qt is what gets passed as
                            ' qmax.
                            Dim Ymin As Double = Math.Max(0, YtipM - 8 * L2 * Math.Abs(Math.Sin(HP.Angle * Math.PI / 180)))
                            Dim ymindepthIndex As Integer = CPTrec.FindIndexAtDepth(Ymin)
                            Dim ymaxdepth As Double
                            Dim ymaxdepthIndex As Integer
                            Dim qmax As Double
                            Dim qmaxfound As Boolean = CPTrec.Findaverage_qt(Ymin, YtipM, qmax)
                            Dim qUltTip() As Double
                            ' Trial depths below the tip run from 0.7 to about 4 diameters in
                            ' steps of 0.1. Each trial that finds both the lowest and the average
                            ' qt between the tip and that depth adds one ultimate value. The
                            ' smallest value over all trials becomes the tip resistance, so the
                            ' least favourable trial depth governs.
                            Dim testymax As Double = 0.7
                            Do
                                ymaxdepth = Math.Max(0, YtipM + testymax * L2 * Math.Abs(Math.Sin(HP.Angle * Math.PI / 180)))
                                ymaxdepthIndex = CPTrec.FindIndexAtDepth(ymaxdepth)

                                If ymaxdepthIndex >= 0 And ymindepthIndex >= 0 Then
                                    Dim qmin As Double, qa As Double
                                    Dim qminfound As Boolean = CPTrec.Findlow_qt(YtipM, ymaxdepth, qmin)
                                    Dim qaverfound As Boolean = CPTrec.Findaverage_qt(YtipM, ymaxdepth, qa)
                                    If qminfound = True And qaverfound = True Then
                                        count += 1
                                        ReDim Preserve qUltTip(0 To count)
                                        qUltTip(count) = CPT_METHOD.Return_qUlt(HP.PileInstallMethod, P.MySL(MyN).SoilType, qmin, qa, qmax, DS1.ProjectInfo, P.MySL(MyN).FR * Math.PI / 180, LFIX_LFREE_capgeo, Belled, D2, L2)
                                    End If
                                End If

                                testymax += 0.1
                            Loop While testymax <= 4

                            ' The modulus and OCR here still come from the general search window,
                            ' not from the TNO zones.
                            If HA.Soil_EstimateE_FromSPT = True Then
                                count = -1
                                For jjj = index1Start To index2End
                                    count += 1
                                    MEss(count) = CPTrec.Samples(jjj).MeanEs
                                Next
                                ESSEsoil = Array_FindAverage(MEss)
                            End If
                            If HA.Soil_EstimateOCR_FromSPT = True Then
                                count = -1
                                For jjj = index1Start To index2End
                                    count += 1
                                    MOCR(count) = CPTrec.Samples(jjj).MeanOCR
                                Next
                            End If
                            QcompPile = Array_FindMin(qUltTip) * P.Ah
                        End If


                    Case CPT_Tip_Method.CPTmethod_LCPC_1983_DK 'fully drained (TNO)(Sand/Clay)
                        Dim CPT_METHOD As New CPT_LCPC_Method_1982

                        Dim count As Integer = -1
                        For Jnn = index1Start To index2End
                            count += 1
                            Dim SBTnIndex As Integer = CPTrec.Samples(Jnn).ReturnGeneralSoilType(CPTrec.Samples(Jnn).SBTn)
                            M2back(count) = CPT_METHOD.Return_Qult(HP.PileInstallMethod, CPTrec.Samples(Jnn).MyData.qt, SBTnIndex, DS1.ProjectInfo)
                            If HA.Soil_EstimateE_FromSPT = True Then
                                MEss(count) = CPTrec.Samples(Jnn).MeanEs
                            End If
                            If HA.Soil_EstimateOCR_FromSPT = True Then
                                MOCR(count) = CPTrec.Samples(Jnn).MeanOCR
                            End If
                        Next

                        Dim qMIN = Array_FindMin(M2back)
                        Dim qMax = Array_FindMax(M2back)
                        QcompPile = Array_FindAverage(M2back)
                        If HA.CPT_TipUseGeometricAverage = True Then
                            QcompPile = Array_FindGeometricAverage(M2back)
                        End If
                        QcompPile = ReturnValBetweenLowAveHigh(qMIN, QcompPile, qMax, HA.CPT_fs_PercentToUpper)
                        QcompPile *= P.Ah

                    Case CPT_Tip_Method.CPTmethod_ElsamiFellenius_2008 'fully drained
                        Dim CPT_METHOD As New CPT_Elsami_Fellenious_Method
                        'Qu/Ap from Elsami and Fellenius 2008 

                        Dim YtipM As Double = Y_SurfaceGeneral(MyN, P.X, DS1, P3) - P.Z
                        Dim YUP As Double, YDOWN As Double
                        ' This case takes its window from the method's own zone depths above and
                        ' below the tip. It re-sizes MEss and MOCR to match that zone.
                        GetCPT_EslamiFellenius_DepthAboveAndBelowTip(CPTrec, P, DS1.ProjectInfo, YtipM, YUP, YDOWN, HP)
                        Dim indexup As Integer = CPTrec.FindIndexAtDepth(YUP)
                        Dim indextip As Integer = CPTrec.FindIndexAtDepth(YDOWN)
                        If indexup >= 0 And indextip >= 0 Then
                            Dim nn As Integer = indextip - indexup
                            Dim Qc(nn) As Double, fs(nn) As Double
                            ReDim MEss(nn), MOCR(nn)
                            Dim cnt As Integer = -1
                            For jjj = indexup To indextip
                                cnt += 1
                                Qc(cnt) = CPTrec.Samples(jjj).MyData.qt
                                fs(cnt) = CPTrec.Samples(jjj).MyData.fs
                                If HA.Soil_EstimateE_FromSPT = True Then
                                    MEss(cnt) = CPTrec.Samples(jjj).MeanEs
                                End If
                                If HA.Soil_EstimateOCR_FromSPT = True Then
                                    MOCR(cnt) = CPTrec.Samples(jjj).MeanOCR
                                End If

                            Next
                            'qc: Point resistance, fs: sleeve friction, R1&R2 or R_or_P: resistance for homogenous soil condition  -> R = Area side *Fric + Area tip * NqC or R = Area side *Fric + Area tip * PqC 
                            'NqC,NuC

                            Dim Qc_mean As Double = Array_FindGeometricAverage(Qc)
                            ' The geometric mean of qt over the zone is the input resistance. With
                            ' values 4 and 9 it is 6, below the arithmetic 6.5, so isolated peaks
                            ' weigh less.
                            QcompPile = CPT_METHOD.Return_Qult(Qc_mean, HA.CPT_fsSideMethod, P.D, DS1.ProjectInfo)
                            QcompPile *= P.Ah
                        End If

                End Select

                ' Averages collected in any case set the stage modulus used below and the OCR of
                ' the plate's soil. A non-positive modulus average is replaced by EsoilCinitial
                ' further down.
                If HA.Soil_EstimateE_FromSPT = True And MEss IsNot Nothing Then
                    ESSEsoil = Array_FindAverage(MEss)
                End If
                If HA.Soil_EstimateOCR_FromSPT = True And MOCR IsNot Nothing Then
                    P.MySL(MyN).OCR = Array_FindAverage(MOCR)
                End If
            Else
                ' Without classified CPT data at both window ends, the supplied initial
                ' compression capacity is kept.
                QcompPile = QcompInitial
            End If

            ' Tension uses a window above the plate. It runs from the plate depth up by EL_End
            ' (the below-tip extent) projected by the pile angle, and is not shallower than 0.25.
            ' Example: depth 10, EL_End 0.6 and a vertical pile give 9.4 to 10.
            index2End = CPTrec.FindIndexAtDepth(MyB.EL(1) - P.Z)
            tempEndEL = MyB.EL(1) - P.Z - EL_End * Math.Abs(Math.Sin(HP.Angle * Math.PI / 180))
            tempEndEL = Math.Max(tempEndEL, 0.25)

            index1Start = CPTrec.FindIndexAtDepth(tempEndEL)

            ' As for compression, both window ends must be found and carry an SBTn above zero.
            If index2End >= 0 And index1Start >= 0 Then
                If CPTrec.Samples(index1Start).SBTn > 0 And CPTrec.Samples(index2End).SBTn > 0 Then
                    SBTn_exists_up = True
                End If
            End If

            If SBTn_exists_up = True Then
                Dim M2back(n2) As Double, Mfront(n2) As Double
                n1 = index2End - index1Start

                Dim M2Back2(n1) As Double, Mfront2(n1) As Double, MEss2(n1) As Double

                ' Only the LPC and FHWA methods give a tension value: the plain mean of the
                ' window's unit resistances times P.Ah, without the geometric-mean or low/high
                ' options. Every other method, Eslami-Fellenius included, sets zero.
                Select Case HA.CPT_TipMethod
                    Case 0, 1 ' fully drained 
                        Dim CPT_METHOD As New CPT_LPC_method
                        Dim count As Integer = -1
                        For Jnn = index1Start To index2End
                            count += 1
                            Dim SBTnIndex As Integer = CPTrec.Samples(Jnn).ReturnGeneralSoilType(CPTrec.Samples(Jnn).SBTn)
                            M2Back2(count) = CPT_METHOD.Return_qUlt(CPTrec.Samples(Jnn).MyData.qt, SBTnIndex, DS1.ProjectInfo)
                            If HA.Soil_EstimateE_FromSPT = True Then
                                MEss2(count) = CPTrec.Samples(Jnn).MeanEs
                            End If
                        Next
                        'The CPTmethod_LPC_CPT_geo3_method_Beringen_DK method considers only the tip resistance corrected - to update the side friction
                        Q1T = Array_FindAverage(M2Back2) * P.Ah

                    Case CPT_Tip_Method.CPTmethod_FHWA_GE8 'fully drained (FHWA/NHI-06/#/58-059)
                        Dim CPT_METHOD As New CPT_FHWA_GE8
                        Dim count As Integer = -1
                        For Jnn = index1Start To index2End
                            count += 1
                            Dim SBTnIndex As Integer = CPTrec.Samples(Jnn).ReturnGeneralSoilType(CPTrec.Samples(Jnn).SBTn)
                            M2Back2(count) = CPT_METHOD.Return_qUlt(HP.PileInstallMethod, CPTrec.Samples(Jnn).MyData.qt, DS1.ProjectInfo, HA.CPT_fs_PercentToUpper)
                            If HA.Soil_EstimateE_FromSPT = True Then
                                MEss2(count) = CPTrec.Samples(Jnn).MeanEs
                            End If
                        Next

                        Q1T = Array_FindAverage(M2Back2) * P.Ah


                    Case CPT_Tip_Method.CPTmethod_EC7_TNO 'TNO method -not suiteable for tension capacity
                        Q1T = 0
                    Case Else
                        Q1T = 0
                End Select

            Else
                ' Without classified data above the plate, the supplied initial tension capacity
                ' is kept.
                Q1T = QtensInitial
            End If
            'Referencing the calculation
            MyXL.Add_TwoParameterMultiply("Q", MyDES & ".ULT.Comp", "q", "comp.ULT", "A", "PL", Math.Round(QcompPile, 3), DS1.ProjectInfo.UnitS)
            MyXL.Add_TwoParameterMultiply("Q", MyDES & ".ULT.Tension", "q", "tension.ULT", "A", "PL", Math.Round(Q1T, 3), DS1.ProjectInfo.UnitS)
            'assigning and updating the soil properties
            If HA.Soil_EstimateE_FromSPT = True Then
                ' A non-positive CPT modulus falls back to EsoilCinitial. The shear modulus
                ' follows E/(2(1+v)). The first branch scales the initial G by the modulus ratio,
                ' which gives the same value, e.g. E = 30000 and v = 0.3 give G ≈ 11538.
                If ESSEsoil <= 0 Then ESSEsoil = EsoilCinitial
                P.Esoil(MyN) = ESSEsoil
                If EsoilCinitial > 0 Then
                    G50_Cinitial = EsoilCinitial / (2 * (1 + tempS.v))
                    P.Gsoil(MyN) = G50_Cinitial * ESSEsoil / EsoilCinitial
                Else
                    P.Gsoil(MyN) = ESSEsoil / (2 * (1 + tempS.v))
                End If
            End If
            ' Both capacities are stored for stage MyN, and the compression value is also
            ' returned.
            P.CAPGEOULT(MyN) = QcompPile
            P.CAPGEOULT_TENS(MyN) = Q1T

            Return QcompPile
        End Function
    End Class


End Module
End Namespace
