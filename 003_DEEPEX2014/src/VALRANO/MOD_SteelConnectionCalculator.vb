' Stiffener checks for a beam carrying concentrated strut forces, in allowable-stress (ASD) and
' load-and-resistance (LRFD) forms. Each check function picks one equation from a set of
' alternatives using the strut location, alignment and beam geometry. It records the capacity in
' ResistanceProvided and any excess force in StiffenerForceReqT or StiffenerForceReqC, and marks
' the alternatives it did not use with StiffenersRequired = -1. The functions return results in
' fixed order so callers can append them directly. DesignLRFD runs the connection design, appends
' every LRFD result to RES.STIFFEQ, then passes the same flange forces to stiffener sizing.
Namespace DEEPEX2014
Partial Module MOD_SteelConnectionCalculator
    Partial Public Class SteelConnectionCalculator


#Region "Stiffener Equations"

        ''' <summary>
        ''' Web-yielding check that evaluates exactly one of K1-2 (strut away from the beam end,
        ''' spread 5k) or K1-3 (near the end, spread 2.5k) and returns both results as [2, 3]. Force
        ''' magnitudes are used, so either sign can trigger the check. C and RES are only read.
        ''' </summary>
        Public Function ASDEquationK1_2_3(ByRef C As SteelConnection, ByVal MyPComp As Double, ByVal MyPtension As Double, ByRef RES As SteelConnectionResults) As List(Of StiffenerEquationResult)

            Dim EqResult2 As StiffenerEquationResult = New StiffenerEquationResult(2)
            Dim EqResult3 As StiffenerEquationResult = New StiffenerEquationResult(3)
            Dim A As Double

            EqResult2.EquationName = "ASD K1-2"
            EqResult3.EquationName = "ASD K1-3"

            'Initialization
            EqResult2.StiffenerForceReqT = 0.0
            EqResult2.StiffenerForceReqC = 0.0
            EqResult3.StiffenerForceReqT = 0.0
            EqResult3.StiffenerForceReqC = 0.0
            EqResult2.StiffenersRequired = 0
            EqResult3.StiffenersRequired = 0


            ' Option 2 and any value other than 1 or 3 fall through to K1-2, and option 1 always
            ' takes K1-3. For option 3 with alignment 1, Strut.D = 10 and Beam.D = 24, the limit
            ' is 24 + 5 = 29: XstrutLocation 30 uses K1-2 and 20 uses K1-3.
            If C.StrutLocationOption = 2 Then
                'Do not execute EQK1.2...EQK1.3 at locations other than the end of the beam
            Else
                'Execute EQK1.2...EQK1.3 only if the strut is Not on the end of the beam
                If C.StrutLocationOption = 1 Then GoTo STIFFENERNOTREQUIRED
                ' A starts as half the strut depth or flange width. If the alignment is neither 1
                ' nor 2 it stays 0. It is reused below as an allowable force.
                If C.StrutAlignment = 1 Then A = C.Strut.D / 2.0 'Strut Strutline offset
                If C.StrutAlignment = 2 Then A = C.Strut.bf / 2.0 'Strut Strutline offset
                If C.StrutLocationOption = 3 Then
                    If C.XstrutLocation > C.Beam.D + A Then
                        'Strut is Not on the end of the beam        
                    Else
                        GoTo STIFFENERNOTREQUIRED
                    End If
                End If
            End If

            ' Actual bearing stress: the larger force magnitude spread over tw times (Nbear + 5k).
            ' ResistanceProvided stores this stress, not a capacity force.
            Dim LocalNewTextLine As Double = System.Math.Max(Math.Abs(MyPComp), Math.Abs(MyPtension)) / (C.Beam.tw * (RES.Nbear + 5.0 * C.Beam.k))
            EqResult2.ResistanceProvided = LocalNewTextLine

            If LocalNewTextLine > 0.66 * C.Beam.Fy Then
                EqResult2.StiffenersRequired = 1
                ' Allowable force at 0.66 Fy over the same area. For example, tw = 0.5, Nbear = 6,
                ' k = 1 and Fy = 36 give 23.76 * 5.5 = 130.68, so a 165 force leaves 34.32 for the
                ' stiffeners.
                A = 0.66 * C.Beam.Fy * C.Beam.tw * (RES.Nbear + 5.0 * C.Beam.k)
                ' Tension is taken as negative MyPtension, so only a negative value above the
                ' allowable adds a tension requirement.
                If MyPtension < 0.0 And Math.Abs(MyPtension) > A Then EqResult2.StiffenerForceReqT = Math.Abs(MyPtension) - A
                ' Compression counts with either sign here, because only its magnitude is
                ' compared.
                If MyPComp <> 0.0 And Math.Abs(MyPComp) > A Then EqResult2.StiffenerForceReqC = Math.Abs(MyPComp) - A
            End If
            ' In this file -1 marks the alternative equation that was not evaluated, 1 marks an
            ' exceeded capacity, and 0 is set for a check that passes.
            EqResult3.StiffenersRequired = -1
            ' The jump skips the K1-3 block so that only one equation of the pair is evaluated.
            GoTo OVER

STIFFENERNOTREQUIRED:
            ' K1-3 path: the same stress test with the bearing spread reduced to Nbear + 2.5k.
            ' With the numbers above the denominator becomes 0.5 * 8.5 = 4.25.
            LocalNewTextLine = System.Math.Max(Math.Abs(MyPComp), Math.Abs(MyPtension)) / (C.Beam.tw * (RES.Nbear + 2.5 * C.Beam.k))
            EqResult3.ResistanceProvided = LocalNewTextLine
            If LocalNewTextLine > 0.66 * C.Beam.Fy Then
                EqResult3.StiffenersRequired = 1
                A = 0.66 * C.Beam.Fy * C.Beam.tw * (RES.Nbear + 2.5 * C.Beam.k)
                If MyPtension < 0.0 And Math.Abs(MyPtension) > A Then EqResult3.StiffenerForceReqT = Math.Abs(MyPtension) - A
                If MyPComp <> 0.0 And Math.Abs(MyPComp) > A Then EqResult3.StiffenerForceReqC = Math.Abs(MyPComp) - A

            End If
            ' Reached only through the K1-3 path, so K1-2 is marked as not evaluated.
            EqResult2.StiffenersRequired = -1
OVER:
            'return the equation results in a collection
            Dim EqResultList As List(Of StiffenerEquationResult) = New List(Of StiffenerEquationResult)
            ' Order is fixed: K1-2 first, K1-3 second.
            EqResultList.Add(EqResult2)
            EqResultList.Add(EqResult3)
            Return EqResultList
        End Function

        ''' <summary>
        ''' Web-crippling check choosing K1-4 (away from the end) or K1-5 (near the end). Only
        ''' MyPcomp enters the check. StiffenerForceReqT/C are not initialised here, so they keep
        ''' whatever StiffenerEquationResult starts with.
        ''' </summary>
        Public Function ASDEquationK1_4_5(ByRef C As SteelConnection, ByVal MyPcomp As Double, ByVal MyPtension As Double, ByRef RES As SteelConnectionResults) As List(Of StiffenerEquationResult)
            Dim EqResult4 As StiffenerEquationResult = New StiffenerEquationResult(4)
            Dim EqResult5 As StiffenerEquationResult = New StiffenerEquationResult(5)
            Dim A As Double, B As Double
            EqResult4.EquationName = "ASD K1-4"
            EqResult5.EquationName = "ASD K1-5"

            EqResult4.StiffenersRequired = 0
            EqResult5.StiffenersRequired = 0

            ' A negative compression value skips both equations.
            If MyPcomp < 0 Then
                EqResult4.StiffenersRequired = -1
                EqResult5.StiffenersRequired = -1
            Else
                If C.StrutLocationOption = 2 Then
                    'Do not execute EQK1.4...EQK1.5 at locations other than the end of the beam
                Else
                    'Execute EQK1.4...EQK1.5 only if the strut is Not on the end of the beam
                    If C.StrutLocationOption = 1 Then GoTo STIFFENERNOTREQUIRED
                    If C.StrutAlignment = 1 Then A = C.Strut.D / 2 'Strut Strutline offset
                    If C.StrutAlignment = 2 Then A = C.Strut.bf / 2 'Strut Strutline offset
                    If C.StrutLocationOption = 3 Then
                        ' Same location rule as K1-2/3, but the limit is half the beam depth plus
                        ' the strut offset. Beam.D = 24 with a 5 offset gives 17, so
                        ' XstrutLocation 20 uses K1-4 here even though it used K1-3 above.
                        If C.XstrutLocation > C.Beam.D / 2.0 + A Then
                            'Strut is Not on the end of the beam        
                        Else
                            GoTo STIFFENERNOTREQUIRED
                        End If
                    End If
                End If
                ' Crippling capacity: 67.5 tw^2 (1 + 3 (Nbear/D)(tw/tf)^1.5) sqrt(Fy tf / tw). The
                ' excess MyPcomp - B becomes the compression requirement.
                B = 67.5 * ((C.Beam.tw) ^ 2) * (1 + 3 * (RES.Nbear / C.Beam.D) * ((C.Beam.tw / C.Beam.tf) ^ 1.5)) * ((C.Beam.Fy * C.Beam.tf / C.Beam.tw) ^ 0.5)
                EqResult4.ResistanceProvided = (B)
                If MyPcomp > B Then
                    EqResult4.StiffenersRequired = 1
                    EqResult4.StiffenerForceReqC = (MyPcomp - B)
                End If
                EqResult5.StiffenersRequired = -1
                GoTo OVER
STIFFENERNOTREQUIRED:
                ' K1-5 uses the same expression with coefficient 34, about half the K1-4 capacity.
                B = 34.0 * ((C.Beam.tw) ^ 2) * (1 + 3 * (RES.Nbear / C.Beam.D) * ((C.Beam.tw / C.Beam.tf) ^ 1.5)) * ((C.Beam.Fy * C.Beam.tf / C.Beam.tw) ^ 0.5)
                EqResult5.ResistanceProvided = (B)
                If MyPcomp > B Then
                    EqResult5.StiffenersRequired = 1
                    EqResult5.StiffenerForceReqC = (MyPcomp - B)
                End If
                EqResult4.StiffenersRequired = -1

            End If
OVER:
            'return the equation results in a collection
            Dim EqResultList As List(Of StiffenerEquationResult) = New List(Of StiffenerEquationResult)
            ' Returned as [K1-4, K1-5].
            EqResultList.Add(EqResult4)
            EqResultList.Add(EqResult5)
            Return EqResultList
        End Function

        ''' <summary>
        ''' Sidesway web-buckling check. The flange restraint flag and a slenderness ratio choose
        ''' K1-6, K1-7 or neither, and the results are returned as [6, 7].
        ''' </summary>
        Public Function ASDEquationK1_6_7(ByRef C As SteelConnection, ByVal MyPcomp As Double, ByVal MyPtension As Double, ByRef RES As SteelConnectionResults) As List(Of StiffenerEquationResult)
            Dim EqResult6 As StiffenerEquationResult = New StiffenerEquationResult(6)
            Dim EqResult7 As StiffenerEquationResult = New StiffenerEquationResult(7)
            Dim A As Double, B As Double
            Dim LocalNewTextLine As Double
            EqResult6.EquationName = "ASD K1-6"
            EqResult7.EquationName = "ASD K1-7"

            EqResult6.StiffenersRequired = 0
            EqResult7.StiffenersRequired = 0
            EqResult6.StiffenerForceReqT = 0.0
            EqResult6.StiffenerForceReqC = 0.0
            EqResult7.StiffenerForceReqT = 0.0
            EqResult7.StiffenerForceReqC = 0.0

            ' The larger signed force is checked, so the check is skipped only when both forces
            ' are negative. Any excess is recorded as compression.
            LocalNewTextLine = Math.Max(MyPcomp, MyPtension)
            If LocalNewTextLine < 0 Then

                EqResult6.StiffenersRequired = -1
                EqResult7.StiffenersRequired = -1
            Else

                ' Ratio (T / tw) / (Lunbraced * 12 / bf). For example, T = 20, tw = 0.5, Lunbraced
                ' = 20 and bf = 12 give 40 / 20 = 2.0.
                B = C.Beam.T / C.Beam.tw / (C.Lunbraced * 12.0 / C.Beam.bf)
                ' Restrained flanges use K1-6 up to a ratio of 2.3. Unrestrained flanges use K1-7
                ' only below 1.7. Otherwise neither applies and both are marked -1, so a ratio of
                ' 2.0 with unrestrained flanges runs no check.
                If C.FlangeRestrained And B <= 2.3 Then
                    'EqK1_6
                ElseIf Not C.FlangeRestrained And B < 1.7 Then
                    'EqK1_7
                    GoTo EQK1_7
                Else
                    EqResult6.StiffenersRequired = -1
                    EqResult7.StiffenersRequired = -1
                    GoTo OVER
                End If

                ' K1-6 capacity: 6800 tw^3 / T times (1 + 0.4 ratio^3). A ratio of 2.0 gives a
                ' factor of 1 + 3.2 = 4.2.
                A = 6800.0 * ((C.Beam.tw) ^ 3) / C.Beam.T * (1 + 0.4 * ((C.Beam.T / C.Beam.tw / (C.Lunbraced * 12.0 / C.Beam.bf)) ^ 3))
                EqResult6.ResistanceProvided = (A)
                If A < LocalNewTextLine Then
                    EqResult6.StiffenersRequired = 1
                    EqResult6.StiffenerForceReqC = ((LocalNewTextLine) - A)
                End If
                EqResult7.StiffenersRequired = -1
                GoTo OVER
EQK1_7:
                ' K1-7 drops the leading 1 term, so the factor is 0.4 ratio^3 and capacity falls
                ' quickly as the ratio shrinks.
                A = 6800.0 * ((C.Beam.tw) ^ 3) / C.Beam.T * (0.4 * ((C.Beam.T / C.Beam.tw / (C.Lunbraced * 12.0 / C.Beam.bf)) ^ 3))
                EqResult7.ResistanceProvided = (A)
                If A < LocalNewTextLine Then
                    EqResult7.StiffenersRequired = 1
                    EqResult7.StiffenerForceReqC = ((LocalNewTextLine) - A)
                End If
                EqResult6.StiffenersRequired = -1

            End If
OVER:
            'Return the equation results in a collection
            Dim EqResultList As List(Of StiffenerEquationResult) = New List(Of StiffenerEquationResult)
            EqResultList.Add(EqResult6)
            ' Returned as [K1-6, K1-7].
            EqResultList.Add(EqResult7)
            Return EqResultList
        End Function

        ''' <summary>
        ''' Web compression-buckling check. It is skipped when neither force is positive.
        ''' </summary>
        Public Function ASDEquationK1_8(ByRef C As SteelConnection, ByVal MyPComp As Double, ByVal MyPtension As Double) As StiffenerEquationResult
            Dim EqResult8 As StiffenerEquationResult = New StiffenerEquationResult(8)
            Dim A As Double, LocalNewTextLine As Double

            LocalNewTextLine = Math.Max(MyPComp, MyPtension)
            EqResult8.StiffenersRequired = 0
            EqResult8.EquationName = "ASD K1-8"
            If LocalNewTextLine <= 0.0 Then
                EqResult8.StiffenersRequired = -1
            Else
                ' A is a limiting depth rather than a force, and it is compared with Beam.T. For
                ' example, tw = 0.5 and Fy = 36 give 4100 * 0.125 * 6 = 3075, so a load of 100
                ' allows a depth of 30.75.
                A = (4100.0 * ((C.Beam.tw) ^ 3) * ((C.Beam.Fy) ^ 0.5)) / (LocalNewTextLine)
                EqResult8.ResistanceProvided = (A)
                If C.Beam.T > A Then
                    EqResult8.StiffenersRequired = 1
                    ' The excess is the load minus the capacity at the actual T. With T = 40 that
                    ' is 100 - 3075 / 40 = 23.125.
                    EqResult8.StiffenerForceReqC = ((LocalNewTextLine) - (4100.0 * ((C.Beam.tw) ^ 3) * ((C.Beam.Fy) ^ 0.5) / C.Beam.T))
                End If
            End If
            Return EqResult8
        End Function
        ''' <summary>
        ''' Panel-zone web shear check. It derives a panel length L from the connection type, picks
        ''' one of K1-9 to K1-12 from the shear ratio, and converts the shear above capacity into a
        ''' diagonal stiffener force. Tension and compression requirements are set equal.
        ''' </summary>
        Public Function ASDEquationK1_9(ByRef C As SteelConnection, ByVal MyPcomp As Double, ByVal MyPtension As Double, ByRef RES As SteelConnectionResults, ByRef MyL As BeamLoad) As StiffenerEquationResult
            Dim Av As Double
            Dim Vr As Double = Math.Abs(C.PaBeam)
            Dim phi As Double = 1.0

            Dim Vcr As Double
            Dim Aw As Double
            Dim fy As Double = C.Beam.Fy
            Dim d As Double = C.Beam.D
            Dim ttw As Double = C.Beam.tw
            Dim B As Double = C.Beam.bf
            Dim TF As Double = C.Beam.tf
            Dim L As Double
            Dim FLANGEWIDTH As Double
            Dim Vreq As Double
            Dim VrType As String
            Dim EqResult9 As StiffenerEquationResult = New StiffenerEquationResult(9)

            ' Shear area from both flanges plus the clear web. It is floored at a tiny positive
            ' value so that Vr / Vcr below cannot divide by zero.
            Av = 2.0 * C.Beam.bf * C.Beam.tf + (C.Beam.D - 2.0 * C.Beam.tf) * C.Beam.tw
            If Av <= 0 Then Av = 0.00001
            Vcr = C.Beam.Fy * Av


            Try
                If (Not C.UseDoubleWebAngles And Not C.BasePlateExists And Not C.UseMomentAngles) Then
                    ' CInt of a True flag is -1, and cosine ignores sign, so the division uses the
                    ' strut angle when the flag is set and cos(0) = 1 otherwise.
                    Select Case C.StrutAlignment
                        Case 1
                            'SECTION_1_Strut/Column_PANEL_SIMPLE_ANGLE
                            L = (C.Strut.D / (Math.Cos(CInt(C.UseStrutAngleAA) * C.StrutAngleAA * Math.PI / 180.0)))
                        Case 2
                            'SECTION_2_Strut/Column_2xAA_PANEL
                            L = 2 / 3 * C.Strut.bf / (Math.Cos(CInt(C.UseStrutAngleBB) * C.StrutAngleBB * Math.PI / 180.0))
                            ' If the strut's clear depth, measured along the angle, is wider than
                            ' the beam flange, the panel length falls back to the strut web
                            ' thickness.
                            FLANGEWIDTH = (C.Strut.D - (C.Strut.tf * 2)) / (Math.Cos(CInt(C.UseStrutAngleAA) * C.StrutAngleAA * Math.PI / 180.0))
                            If FLANGEWIDTH > B Then
                                L = C.Strut.tw / (Math.Cos(CInt(C.UseStrutAngleAA) * C.StrutAngleAA * Math.PI / 180.0))
                            End If
                    End Select

                End If

                ' With double web angles, L comes from the angle dimensions. In alignment 1, L is
                ' floored at 0.1 so it stays positive after subtracting Nbear.
                If (C.UseDoubleWebAngles And Not C.BasePlateExists And Not C.UseMomentAngles) Then
                    Select Case C.StrutAlignment
                        Case 1
                            'SECTION_3_Strut/Column_2xAA_PANEL_W_DISPLACEMENT
                            L = Math.Max(C.WebAnglesLtoBeam - RES.Nbear, 0.1)
                        Case 2
                            'SECTION_4_Strut/Column_2xAA_PANEL_W_DISPLACEMENT
                            L = C.WebAnglesWtoBeam * 2
                    End Select

                End If

                ' Base-plate case: the same lengths as the plain case plus the plate thickness.
                ' Combinations with moment angles, or with double web angles and a base plate,
                ' leave L at 0.
                If (Not C.UseDoubleWebAngles And C.BasePlateExists And Not C.UseMomentAngles) Then
                    Select Case C.StrutAlignment
                        Case 1
                            'SECTION_5_Strut/Column_PANEL_PINNED_SIMPLE_ANGLE
                            L = (C.Strut.D / (Math.Cos(CInt(C.UseStrutAngleAA) * C.StrutAngleAA * Math.PI / 180.0)))
                        Case 2
                            'SECTION_6_Strut/Column_PANEL_PINNED_ON_STRUT 
                            L = 2 / 3 * C.Strut.bf / (Math.Cos(CInt(C.UseStrutAngleBB) * C.StrutAngleBB * Math.PI / 180.0))
                            FLANGEWIDTH = (C.Strut.D - (C.Strut.tf * 2)) / (Math.Cos(CInt(C.UseStrutAngleAA) * C.StrutAngleAA * Math.PI / 180.0))
                            If FLANGEWIDTH > B Then
                                L = C.Strut.tw / (Math.Cos(CInt(C.UseStrutAngleAA) * C.StrutAngleAA * Math.PI / 180.0))
                            End If

                    End Select
                    ' Base plate thickness lengthens the panel after the alignment-specific length
                    ' is chosen.
                    L += C.BasePlate.T
                End If
                ' Without panel deformation the capacity is 0.4 Fy d tw while Vr is at most 0.3
                ' Vcr. Above that it is reduced by (1.4 - Vr / Vcr), so Vr = 0.5 Vcr gives a
                ' factor of 0.9.
                If (Not C.ConsiderPanelDeformation) Then
                    If (Vr <= (0.3 * Vcr)) Then
                        'SECTION_15_Strut/Column_PANEL_PER_AISC_ASD
                        Vreq = 0.4 * fy * d * ttw
                        VrType = "K1-9"
                        EqResult9.Equation = 9
                    Else
                        'SECTION_16_Strut/Column_PANEL_PER_AISC_ASD
                        Vreq = 0.4 * fy * d * ttw * (1.4 - (Vr / Vcr))
                        VrType = "K1-10"
                        EqResult9.Equation = 10
                    End If
                End If
                ' With panel deformation, a flange term 3 bf tf^2 / (L d tw) raises the capacity.
                ' The shorter the panel length L, the larger the increase.
                If (C.ConsiderPanelDeformation) Then
                    If (Vr <= (0.5 * Vcr)) Then
                        'SECTION_7_Strut/Column_BWO_PANEL_PER_AISC_ASD
                        Vreq = 0.4 * fy * d * ttw * (1 + ((3 * B * TF ^ 2) / (L * d * ttw)))

                        VrType = "K1-11"
                    Else
                        'SECTION_8_Strut/Column_BWO_PANEL_PER_AISC_ASD
                        Vreq = 0.4 * fy * d * ttw * (1 + ((3 * B * TF ^ 2) / (L * d * ttw)))
                        ' Above 0.5 Vcr the deformation capacity is scaled by (1.9 - 1.2 Vr /
                        ' Vcr). For example, Vr = 0.75 Vcr gives a factor of 1.0.
                        Vreq = Vreq * (1.9 - 1.2 * Vr / Vcr)
                        VrType = "K1-12"
                    End If
                End If
                EqResult9.EquationName = "ASD " + VrType
            Catch
                ' Any exception while deriving L or the capacity leaves zero capacity, so the
                ' whole demand goes to the stiffeners.
                Vreq = 0.0
                VrType = "Panel Web Shear Does Not Apply"
            End Try

            ' Names the result after the selected equation, or after the not-applicable text set
            ' in Catch.
            EqResult9.EquationName = "Panel Web Shear " + VrType
            EqResult9.ResistanceProvided = (Vreq) * phi
            ' Aw is the shear demand returned by WebShear for this connection and load. It is
            ' compared with the capacity Vreq.
            Aw = WebShear(C, C.Vy, MyPcomp, MyPtension, MyL)
            Dim StiffeningAngle As Double
            Try
                ' Diagonal angle from EffectiveDb over beam depth. If that call throws, 45 degrees
                ' is used.
                StiffeningAngle = Math.Atan(EffectiveDb(C, RES) / C.Beam.D)
            Catch
                StiffeningAngle = Math.PI / 4.0
            End Try
            ' Only shear above capacity is carried, resolved along the diagonal. Aw = 120 and Vreq
            ' = 100 at 45 degrees give 20 / 0.7071 = 28.28.
            EqResult9.StiffenerForceReqT = Math.Max(0.0, (Aw - Vreq) / Math.Cos(StiffeningAngle))
            EqResult9.StiffenerForceReqC = (EqResult9.StiffenerForceReqT)
            Return EqResult9
        End Function
#End Region

#Region "LRFD EQUATIONS"
        ''' <summary>
        ''' LRFD driver. It designs the end plate, then either the double web angles or the welds,
        ''' then appends every stiffener check result to RES.STIFFEQ in equation order. Finally it
        ''' sizes stiffeners from the same RES.Pbf and RES.PbfTension forces.
        ''' </summary>
        Public Sub DesignLRFD(ByRef C As SteelConnection, ByRef RES As SteelConnectionResults, ByRef MyL As BeamLoad)

            ' The connection design runs before the stiffener checks, which read RES values such
            ' as Nbear.
            LRFDEndPlateDesign(C, RES, MyL, False)

            If C.UseDoubleWebAngles Then
                DesignDoubleWebAngles(C)
            End If

            If C.UseDoubleWebAngles = False Then
                WeldCheck(C, RES, MyL)
            End If


            'Check the Stiffner LRFD_CODE_EQUATION
            RES.STIFFEQ.Add(LRFDEquationK1_1(C, RES.Pbf, RES.PbfTension, RES))
            ' RES.STIFFEQ is not cleared here, so calling DesignLRFD twice on the same RES appends
            ' a second set of results.
            RES.STIFFEQ.AddRange(LRFDEquationK1_2_3(C, RES.Pbf, RES.PbfTension, RES))
            RES.STIFFEQ.AddRange(LRFDEquationK1_4_5(C, RES.Pbf, RES.PbfTension, RES))
            RES.STIFFEQ.AddRange(LRFDEquationK1_6_7(C, RES.Pbf, RES.PbfTension, RES))
            RES.STIFFEQ.Add(LRFDEquationK1_8(C, RES.Pbf, RES.PbfTension))
            RES.STIFFEQ.AddRange(LRFDEquationK1_9(C, RES.Pbf, RES.PbfTension, RES, MyL))

            'size stiffeners 
            LRFDSTiffenerDesign(C, RES.Pbf, RES.PbfTension, RES)
        End Sub

        ''' <summary>
        ''' Flange local-bending check under the strut force. Fa scales the capacity by location,
        ''' and only a negative force triggers the check, with the excess recorded as tension.
        ''' </summary>
        Public Function LRFDEquationK1_1(ByRef C As SteelConnection, ByVal MyPcomp As Double, ByVal MyPtension As Double, ByRef RES As SteelConnectionResults) As StiffenerEquationResult
            Dim LRFD_PHI As Double = 0.9
            Dim A As Double, Fa As Double, B As Double
            Dim EqResult1 As StiffenerEquationResult = New StiffenerEquationResult(1)
            ' The smaller of the two forces, so any negative value is checked.
            B = Math.Min(MyPcomp, MyPtension)

            ' Option 1 gives half capacity and option 2 full capacity. Option 3 without a base
            ' plate depends on the distance from the beam end. Every other case leaves Fa at 0,
            ' which makes the capacity 0.
            Select Case C.StrutLocationOption
                Case 1 'strut located away from the ends of the beam
                    Fa = 0.5
                Case 2
                    Fa = 1.0
                Case 3 'strut at the end of the beam
                    If Not C.BasePlateExists Then
                        Select Case C.StrutAlignment
                            Case 1 'On A Side Singly
                                ' Clear distance from the beam end to the strut, measured along
                                ' the strut angle. Under ten flange thicknesses, the capacity is
                                ' halved.
                                A = C.XstrutLocation - (C.Strut.D / Math.Cos(CInt(C.UseStrutAngleAA) * C.StrutAngleAA * Math.PI / 180.0))
                                If A < (C.Beam.tf * 10) Then
                                    Fa = 0.5
                                Else
                                    Fa = 1.0
                                End If
                            Case 2 'Back To Back
                                A = C.XstrutLocation - (C.Strut.bf / Math.Cos(CInt(C.UseStrutAngleBB) * C.StrutAngleBB * Math.PI / 180.0))
                                If A < (C.Beam.tf * 10) Then
                                    Fa = 0.5
                                Else
                                    Fa = 1.0
                                End If
                        End Select
                    End If
            End Select

            ' A non-negative minimum means neither force is negative, so the check is marked not
            ' evaluated.
            If B >= 0.0 Then
                'Not in Compression due to any load
                EqResult1.StiffenersRequired = -1
            Else
                ' Capacity is Fa * 0.9 * 6.25 tf^2 Fy. For example, tf = 0.5, Fy = 50 and Fa = 1
                ' give 70.3125, so B = -100 needs 29.6875.
                A = (Fa * LRFD_PHI * 6.25 * (C.Beam.tf ^ 2) * C.Beam.Fy)
                EqResult1.ResistanceProvided = A
                If A < Math.Abs(B) Then
                    EqResult1.StiffenersRequired = 1
                    EqResult1.StiffenerForceReqT = Math.Abs(B) - A
                End If
            End If
            Return EqResult1
        End Function

        ''' <summary>
        ''' LRFD web yielding. It uses the same location rule as the ASD version to pick K1-2 or
        ''' K1-3, compares the capacity with the larger force magnitude, and returns [2, 3].
        ''' </summary>
        Public Function LRFDEquationK1_2_3(ByRef C As SteelConnection, ByVal MyPcomp As Double, ByVal MyPtension As Double, ByRef RES As SteelConnectionResults) As List(Of StiffenerEquationResult)
            Dim EqResult2 As StiffenerEquationResult = New StiffenerEquationResult(2)
            Dim EqResult3 As StiffenerEquationResult = New StiffenerEquationResult(3)
            Dim A As Double, B As Double, D As Double

            ' D is the larger magnitude, so the flag can be set by either force.
            D = Math.Max(Math.Abs(MyPcomp), Math.Abs(MyPtension))

            'LRFD EQUATION K1-2
            If C.StrutLocationOption = 2 Then
                'Do not execute EQK1.2...EQK1.3 at locations other than the end of the beam
            Else
                'Execute EQK1.2...EQK1.3 only if the strut is Not on the end of the beam
                If C.StrutLocationOption = 1 Then GoTo STIFFENERNOTREQUIRED
                If C.StrutAlignment = 1 Then A = C.Strut.D / 2.0 'Strut Strutline offset
                If C.StrutAlignment = 2 Then A = C.Strut.bf / 2.0 'Strut Strutline offset
                If C.StrutLocationOption = 3 Then
                    If C.XstrutLocation > C.Beam.D + A Then
                        'Strut is Not on the end of the beam        
                    Else
                        GoTo STIFFENERNOTREQUIRED
                    End If
                End If
            End If

            'LRFD EQUATION K1-2
            B = (5.0 * C.Beam.k + RES.Nbear) * C.Beam.Fy * C.Beam.tw
            EqResult2.ResistanceProvided = B
            ' K1-2 capacity is (5k + Nbear) Fy tw. For example, k = 1, Nbear = 6, Fy = 50 and tw =
            ' 0.5 give 275, and K1-3 below gives 212.5.
            If B < D Then
                EqResult2.StiffenersRequired = 1
                If MyPtension < 0.0 And Math.Abs(MyPtension) > B Then EqResult2.StiffenerForceReqT = Math.Abs(MyPtension) - B
                ' Unlike the ASD version, compression counts only when MyPcomp is positive.
                If MyPcomp > 0.0 And MyPcomp > B Then EqResult2.StiffenerForceReqC = MyPcomp - B

            End If
            EqResult3.StiffenersRequired = -1
            GoTo OVER
STIFFENERNOTREQUIRED:
            'LRFD EQUATION K1-3
            B = (2.5 * C.Beam.k + RES.Nbear) * C.Beam.Fy * C.Beam.tw
            ' K1-3 capacity uses the shorter 2.5k spread for struts near the beam end.
            EqResult3.ResistanceProvided = B
            If B < D Then
                EqResult3.StiffenersRequired = 1
                If MyPtension < 0.0 And Math.Abs(MyPtension) > B Then EqResult3.StiffenerForceReqT = Math.Abs(MyPtension) - B
                If MyPcomp > 0.0 And MyPcomp > B Then EqResult3.StiffenerForceReqC = MyPcomp - B
            End If
            EqResult2.StiffenersRequired = -1
OVER:
            'return the equation results in a collection
            Dim EqResultList As List(Of StiffenerEquationResult) = New List(Of StiffenerEquationResult)
            EqResultList.Add(EqResult2)
            EqResultList.Add(EqResult3)
            Return EqResultList
        End Function

        ''' <summary>
        ''' LRFD web crippling. It returns three results [4, 5, 6]: K1-4 away from the end, or
        ''' K1-5a/K1-5b near it, depending on Nbear / D. This shifts the result numbers of the later
        ''' LRFD checks by one.
        ''' </summary>
        Public Function LRFDEquationK1_4_5(ByRef C As SteelConnection, ByVal MyPcomp As Double, ByVal MyPtension As Double, ByRef RES As SteelConnectionResults) As List(Of StiffenerEquationResult)
            Dim B As Double, A As Double
            Dim PHI As Double = 0.75
            Dim D As Double
            ' The larger signed force; both equations are skipped only when both are negative.
            D = Math.Max(MyPcomp, MyPtension)

            Dim EqResult4 As StiffenerEquationResult = New StiffenerEquationResult(4)
            Dim EqResult5 As StiffenerEquationResult = New StiffenerEquationResult(5)
            Dim EqResult6 As StiffenerEquationResult = New StiffenerEquationResult(6)
            If D < 0 Then
                EqResult4.StiffenersRequired = -1
                EqResult5.StiffenersRequired = -1
                EqResult6.StiffenersRequired = -1
            Else
                If C.StrutLocationOption = 2 Then
                    'Do not execute EQK1.4...EQK1.5 at locations other than the end of the beam
                Else
                    'Execute EQK1.4...EQK1.5 only if the strut is Not on the end of the beam
                    If C.StrutLocationOption = 1 Then GoTo STIFFENERNOTREQUIRED
                    If C.StrutAlignment = 1 Then A = C.Strut.D / 2.0 'Strut Strutline offset
                    If C.StrutAlignment = 2 Then A = C.Strut.bf / 2.0 'Strut Strutline offset
                    If C.StrutLocationOption = 3 Then
                        If C.XstrutLocation > C.Beam.D / 2.0 + A Then
                            'Strut is Not on the end of the beam        
                        Else
                            GoTo STIFFENERNOTREQUIRED
                        End If
                    End If
                End If

                ' K1-4 capacity is 0.75 * 135 times the crippling expression.
                B = PHI * (135.0) * (C.Beam.tw ^ 2) * (1 + 3 * (RES.Nbear / C.Beam.D) * ((C.Beam.tw / C.Beam.tf) ^ 1.5)) * ((C.Beam.Fy * C.Beam.tf / C.Beam.tw) ^ 0.5)
                EqResult4.ResistanceProvided = B
                EqResult4.StiffenersRequired = 0
                ' The flag compares RES.Pbf with the capacity, while the recorded excess uses D,
                ' the larger of the two arguments.
                If RES.Pbf > B Then
                    EqResult4.StiffenersRequired = 1
                    EqResult4.StiffenerForceReqC = D - B
                End If

                EqResult5.StiffenersRequired = -1

                EqResult6.StiffenersRequired = -1

                GoTo OVER
STIFFENERNOTREQUIRED:
                ' Near the end, the bearing ratio picks the form. Nbear = 6 with D = 24 gives
                ' 0.25, which is over 0.2 and uses K1-5b.
                If RES.Nbear / C.Beam.D <= 0.2 Then
                    'EQK1-5a
                    B = PHI * (68.0) * (C.Beam.tw ^ 2) * (1 + 3 * (RES.Nbear / C.Beam.D) * ((C.Beam.tw / C.Beam.tf) ^ 1.5)) * ((C.Beam.Fy * C.Beam.tf / C.Beam.tw) ^ 0.5)
                    EqResult5.ResistanceProvided = B
                    EqResult4.StiffenersRequired = -1
                    EqResult5.StiffenersRequired = 0
                    EqResult6.StiffenersRequired = -1
                    EqResult6.ResistanceProvided = 0.0
                    If RES.Pbf > B Then
                        EqResult5.StiffenersRequired = 1
                        EqResult5.StiffenerForceReqC = D - B
                    End If
                End If
                ' K1-5b replaces 3 Nbear / D with (4 Nbear / D - 0.2). At a ratio of 0.25 that is
                ' 0.8 instead of 0.75. The unused form gets zero resistance.
                If RES.Nbear / C.Beam.D > 0.2 Then
                    'EQK1-5b
                    B = PHI * (68.0) * (C.Beam.tw ^ 2) * (1 + ((4 * RES.Nbear / C.Beam.D) - 0.2) * ((C.Beam.tw / C.Beam.tf) ^ 1.5)) * ((C.Beam.Fy * C.Beam.tf / C.Beam.tw) ^ 0.5)
                    EqResult6.ResistanceProvided = B
                    EqResult4.StiffenersRequired = -1
                    EqResult5.StiffenersRequired = -1
                    EqResult6.StiffenersRequired = 0
                    EqResult5.ResistanceProvided = 0.0
                    If RES.Pbf > B Then
                        EqResult6.StiffenersRequired = 1
                        EqResult6.StiffenerForceReqC = D - B
                    End If
                End If
                ' Repeats the K1-4 exclusion after either near-end form is used.
                EqResult4.StiffenersRequired = -1

            End If
OVER:
            'return the equation results in a collection
            Dim EqResultList As List(Of StiffenerEquationResult) = New List(Of StiffenerEquationResult)
            ' Fixed order: K1-4, K1-5a, K1-5b.
            EqResultList.Add(EqResult4)
            EqResultList.Add(EqResult5)
            EqResultList.Add(EqResult6)
            Return EqResultList
        End Function

        ''' <summary>
        ''' LRFD sidesway web buckling. It uses the ASD selection rule on the same ratio and returns
        ''' K1-6 and K1-7 as result numbers 7 and 8.
        ''' </summary>
        Public Function LRFDEquationK1_6_7(ByRef C As SteelConnection, ByVal MyPcomp As Double, ByVal MyPtension As Double, ByRef RES As SteelConnectionResults) As List(Of StiffenerEquationResult)
            Dim PHI As Double = 0.85
            Dim B As Double, A As Double, D As Double
            Dim E As Double = 960000.0
            Dim EqResult7 As StiffenerEquationResult = New StiffenerEquationResult(7)
            Dim EqResult8 As StiffenerEquationResult = New StiffenerEquationResult(8)
            ' If both forces are negative, both equations are marked not evaluated.
            D = Math.Max(MyPcomp, MyPtension)

            If D < 0 Then
                EqResult7.StiffenersRequired = -1
                EqResult8.StiffenersRequired = -1
            Else
                ' Same ratio and limits as the ASD version: 2.3 for restrained flanges, and below
                ' 1.7 for unrestrained.
                B = C.Beam.T / C.Beam.tw / (C.Lunbraced * 12.0 / C.Beam.bf)
                If C.FlangeRestrained And B <= 2.3 Then
                    'Eq K1_6
                ElseIf Not C.FlangeRestrained And B < 1.7 Then
                    'Eq K1_7
                    GoTo EQK1_7
                Else
                    EqResult7.StiffenersRequired = -1
                    EqResult8.StiffenersRequired = -1
                    GoTo OVER
                End If

                ' For example, tw = 0.5, tf = 0.75 and T = 20 give 0.85 * 960000 * 0.125 * 0.75 /
                ' 400 = 191.25. A ratio of 2.0 raises that to 803.25.
                A = PHI * E * (C.Beam.tw ^ 3) * (C.Beam.tf) / (C.Beam.T ^ 2) * (1.0 + 0.4 * (((C.Beam.T / C.Beam.tw) / (C.Lunbraced * 12.0 / C.Beam.bf)) ^ 3))
                EqResult7.ResistanceProvided = A
                If A < D Then
                    EqResult7.StiffenersRequired = 1
                    EqResult7.StiffenerForceReqC = D - A
                End If
                EqResult8.StiffenersRequired = -1
                GoTo OVER
EQK1_7:
                ' K1-7 keeps only the 0.4 ratio^3 term.
                A = PHI * E * (C.Beam.tw ^ 3) * (C.Beam.tf) / (C.Beam.T ^ 2) * (0.4 * (((C.Beam.T / C.Beam.tw) / (C.Lunbraced * 12.0 / C.Beam.bf)) ^ 3))
                EqResult8.ResistanceProvided = A
                If A < D Then
                    EqResult8.StiffenersRequired = 1
                    EqResult8.StiffenerForceReqC = D - A
                End If
                EqResult7.StiffenersRequired = -1

            End If
OVER:
            'return the equation results in a collection
            Dim EqResultList As List(Of StiffenerEquationResult) = New List(Of StiffenerEquationResult)

            ' Returned as [K1-6, K1-7].
            EqResultList.Add(EqResult7)
            EqResultList.Add(EqResult8)
            Return EqResultList
        End Function


        ''' <summary>
        ''' LRFD compression buckling, stored as result number 9. Unlike the ASD version, the
        ''' capacity here is a force and is compared directly with the larger force.
        ''' </summary>
        Public Function LRFDEquationK1_8(ByRef C As SteelConnection, ByVal MyPcomp As Double, ByVal MyPtension As Double) As StiffenerEquationResult
            Dim PHI As Double = 0.9
            Dim A As Double, D As Double

            D = Math.Max(MyPcomp, MyPtension)
            Dim EqResult9 As StiffenerEquationResult = New StiffenerEquationResult(9)
            If D <= 0.0 Then
                EqResult9.StiffenersRequired = -1
            Else
                ' For example, tw = 0.5, Fy = 36 and T = 20 give 0.9 * 3075 / 20 = 138.375, so a
                ' force of 150 needs 11.625.
                A = (PHI * 4100.0 * (C.Beam.tw ^ 3) * ((C.Beam.Fy) ^ 0.5)) / C.Beam.T
                EqResult9.ResistanceProvided = A
                EqResult9.StiffenersRequired = 0
                If D > A Then
                    EqResult9.StiffenersRequired = 1
                    EqResult9.StiffenerForceReqC = D - A
                End If
            End If
            Return EqResult9
        End Function


#End Region

    End Class

End Module
End Namespace
